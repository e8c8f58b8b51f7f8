' Labels, copies, trims and reloads a time series of data points held in arrPoints. Some per-point
' data is kept in separate structures by position: the _arrStartEvent strings and the per-variable
' _dcGPS_* lists. A seconds-to-index map (_dcDatapoints_DateTimeMap) is rebuilt by
' MapDataPointsToTimestamps, which Clone, RemoveDataPointsOutsideTimes and ReorderDatapointsFast
' each call last after changing point count or order. Race and leg labels come from a sorted event
' list, and InteroplatePoint overwrites one point from two others. Reading runs on a worker object
' while the caller pumps the UI loop; Reset and InterruptThread stop any existing workers before
' state is dropped.
Imports System.Threading.Thread
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports PerfObjects = CommonFilesPerf.PerformanceObjects

Partial Public Class clDataPoints

#Region "Private members"
    ''' <summary>
    ''' Maps the whole-second offset from _dtOrigin to a point index; when several points share an
    ''' offset only the first index is kept.
    ''' </summary>
    Private _dcDatapoints_DateTimeMap As Dictionary(Of Long, Integer)
    ''' <summary>
    ''' Reference time for the second offsets; MapDataPointsToTimestamps sets it from the first
    ''' point only while it still holds the default Date value.
    ''' </summary>
    Private _dtOrigin As DateTime
    Private _iLengthDataSeries As Integer
    ''' <summary>
    ''' Reset recreates this and its reverse lookup below as empty dictionaries together.
    ''' </summary>
    Private _dcPhaseNameToIndx As Dictionary(Of Integer, String)
    Private _dcPhaseNameToIndx_reverseLookup As Dictionary(Of String, Integer)
    Private _iPhaseIndx As Integer
    Private _dcPhaseCount As Dictionary(Of String, Integer)
    Private _dcSailUpIntToValue As Dictionary(Of Integer, PerfObjects.clSailsUp)

    Private _dcSourceIntegerToString As Dictionary(Of Integer, String)
    Private _dcSourceStringToInteger As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Start event text per point, indexed like arrPoints; RedimDatapoints resizes it together with
    ''' arrPoints.
    ''' </summary>
    Private _arrStartEvent() As String
    ''' <summary>
    ''' Background worker objects; InterruptThread stops whichever of them exist.
    ''' </summary>
    Private thLogFileRead As LogFileThreadObjects.cLoadDataFromFile_Thread
    Private Thread_LoadVSpars As LogFileThreadObjects.cLoadVSparsDataFromFile_Thread
    Private Thread_ComputeCalculatedVars As LogFileThreadObjects.cComputeCalculatedVariables_Thread
    Private Thread_ComputeCrossovers As LogFileThreadObjects.cComputeCrossoverVariables_Thread

    ''' <summary>
    ''' Set by InterruptThread and cleared at the start of ReadDatapointsFromFile.
    ''' </summary>
    Private bThreadInterruption As Boolean
    ''' <summary>
    ''' Per-variable lists with one entry per point at the same index as arrPoints; the Max and Min
    ''' dictionaries are read with the keys of this Mean dictionary, so they are expected to hold
    ''' the same keys.
    ''' </summary>
    Private _dcGPS_MeanDT As Dictionary(Of String, List(Of Double))
    Private _dcGPS_MaxDT As Dictionary(Of String, List(Of Double))
    Private _dcGPS_MinDT As Dictionary(Of String, List(Of Double))

#End Region

#Region "Race legs"
    ''' <summary>
    ''' Sets RaceNbr, LegNum and IsDogLeg on every point. It copies the race events and adds a
    ''' MiscEvent marker with empty Attribute and the race number in Comments,
    ''' prestartDurationMinutes before each start gun. If no marker falls on the first point, it
    ''' adds a RaceFinish there. After sorting, each event labels the points from the previous
    ''' boundary up to the closest point before the next event.
    ''' </summary>
    Public Sub MarkDatapointRaceLegNum(ByVal evs As PerfObjects.clEvents, ByVal prestartDurationMinutes As Integer)
        Dim raceEvs As PerfObjects.clEvents = Nothing
        Dim newEv As PerfObjects.clEvent
        Dim bStartsAtFirstPoint As Boolean
        Dim raceNum As Integer, legNum As Integer
        Dim bDogLeg As Boolean
        Dim iStart As Integer, iEnd As Integer
        Dim bHasRaceEvents As Boolean = False
        Dim i As Integer, k As Integer, j As Integer

        If Not IsNothing(evs) Then
            If evs.HasEvents Then
                raceEvs = New PerfObjects.clEvents
                raceEvs.Add(evs.GetRaceEvents())
                ' Zero, negative or above-10 prestart durations fall back to one minute.
                If prestartDurationMinutes <= 0 Or prestartDurationMinutes > 10 Then prestartDurationMinutes = 1
                bHasRaceEvents = raceEvs.HasEvents
            End If
        End If

        ' With no race events every point is labelled as not racing: race -1, leg -1, no dog leg.
        If Not bHasRaceEvents Then
            If IsNothing(arrPoints) Then Exit Sub
            For i = 0 To UBound(arrPoints)
                arrPoints(i).RaceNbr = -1
                arrPoints(i).LegNum = -1
                arrPoints(i).IsDogLeg = False
            Next i
            Exit Sub
        End If

        bStartsAtFirstPoint = False
        For k = 0 To UBound(raceEvs.Ev)
            If raceEvs.Ev(k).EventType = PerfObjects.EventTypeEnum.RaceStartGun Then
                newEv = New PerfObjects.clEvent
                newEv.EventType = PerfObjects.EventTypeEnum.MiscEvent
                newEv.DateTime = raceEvs.Ev(k).DateTime.AddMinutes(-prestartDurationMinutes)
                ' The marker is clamped to the first point. Example: gun at 10:00:30, prestart 1
                ' minute, first point at 09:59:45; the marker is computed at 09:59:30, clamped to
                ' 09:59:45, still before the gun, so it is added and bStartsAtFirstPoint is set.
                If newEv.DateTime < Me.DateTime(0) Then newEv.DateTime = Me.DateTime(0)
                ' If clamping leaves the marker at or after the gun, it is not added.
                If newEv.DateTime < raceEvs.Ev(k).DateTime Then
                    If newEv.DateTime = Me.DateTime(0) Then bStartsAtFirstPoint = True
                    newEv.Attribute = ""
                    newEv.Comments = CStr(raceEvs.Ev(k).RaceOrMarkNum)
                    raceEvs.Add(newEv)
                End If
            End If
        Next k

        ' The RaceFinish added at the first point's time labels any points before the first marker
        ' or gun as not racing.
        If Not bStartsAtFirstPoint Then
            newEv = New PerfObjects.clEvent
            newEv.EventType = PerfObjects.EventTypeEnum.RaceFinish
            newEv.Attribute = ""
            newEv.DateTime = arrPoints(0).Utc
            raceEvs.Add(newEv)
        End If

        ' The loop below pairs each event with the one after it, so the labelling depends on the
        ' order Sort leaves.
        raceEvs.Sort()

        raceNum = -1
        legNum = -1
        bDogLeg = False
        iStart = 0
        iEnd = 0
        Try
            For k = 0 To UBound(raceEvs.Ev)
                If k < raceEvs.Ev.Length Then
                    ' Events that are neither race events nor carry an empty Attribute are
                    ' skipped; the added markers pass because their Attribute is empty. A skipped
                    ' event leaves iStart unchanged.
                    If Not (raceEvs.Ev(k).IsRaceEvent() Or raceEvs.Ev(k).Attribute = "") Then Continue For
                End If

                ' The last event labels through to the final point.
                If k = UBound(raceEvs.Ev) Then
                    iEnd = UBound(arrPoints)
                Else
                    iEnd = GetClosestPointIndexBefore(raceEvs.Ev(k + 1).DateTime)
                End If

                ' Prestart marker: the race number is read back from Comments and the leg is 0. A
                ' Comments value that fails CInt leaves raceNum at its previous value.
                If raceEvs.Ev(k).EventType = PerfObjects.EventTypeEnum.MiscEvent And raceEvs.Ev(k).Attribute = "" Then
                    Try
                        raceNum = CInt(raceEvs.Ev(k).Comments)
                    Catch ex As Exception
                    End Try
                    legNum = 0
                    bDogLeg = False
                ElseIf raceEvs.Ev(k).EventType = PerfObjects.EventTypeEnum.RaceStartGun Then
                    raceNum = raceEvs.Ev(k).RaceOrMarkNum
                    legNum = 1
                    bDogLeg = False
                ElseIf raceEvs.Ev(k).EventType = PerfObjects.EventTypeEnum.RaceMark Then
                    ' After mark N the leg is N+1, unless the next event has the same mark number
                    ' and is flagged as a dog leg. Example: mark 2 followed by dog-leg mark 2
                    ' gives leg 2 with IsDogLeg True instead of leg 3.
                    legNum = raceEvs.Ev(k).RaceOrMarkNum + 1
                    bDogLeg = False
                    If UBound(raceEvs.Ev) > k Then
                        If raceEvs.Ev(k + 1).RaceOrMarkNum = raceEvs.Ev(k).RaceOrMarkNum And raceEvs.Ev(k + 1).IsDogLeg Then
                            legNum = raceEvs.Ev(k).RaceOrMarkNum
                            bDogLeg = True
                        End If
                    End If
                ElseIf raceEvs.Ev(k).EventType = PerfObjects.EventTypeEnum.RaceFinish Then
                    raceNum = -1
                    bDogLeg = False
                    legNum = -1
                End If

                ' Nothing is written when either boundary is -1 or the range is reversed.
                If Not (iStart = -1 Or iEnd = -1 Or iStart > iEnd) Then
                    Try
                        For j = iStart To iEnd
                            arrPoints(j).RaceNbr = raceNum
                            arrPoints(j).LegNum = legNum
                            arrPoints(j).IsDogLeg = bDogLeg
                        Next j
                    Catch ex As Exception
                    End Try
                End If
                ' The next range starts on this range's last point, so each boundary point ends up
                ' with the later event's label.
                iStart = iEnd
            Next k
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Interpolation"
    ''' <summary>
    ''' Overwrites point indx with the weighted average of points int1 and int2 for GPS position and
    ''' every numeric variable in dcLogPerfVar. It returns False with err empty for an out-of-range
    ''' index or weights summing to zero, and False with err set when an exception occurs. Example:
    ''' w1 = 0.25, w2 = 0.75, GPS_N values 10 and 14 give (2.5 + 10.5) / 1 = 13.
    ''' </summary>
    Public Function InteroplatePoint(ByVal indx As Integer,
                                     ByVal int1 As Integer,
                                     ByVal w1 As Double,
                                     ByVal int2 As Integer,
                                     ByVal w2 As Double,
                                     ByVal dcLogPerfVar As Dictionary(Of String, PerfObjects.clPerfVariable),
                                     ByRef err As String) As Boolean
        Dim bResult As Boolean = False
        err = ""
        If indx < 0 Or indx > NumDataPoints - 1 Then Return bResult
        If int1 < 0 Or int1 > NumDataPoints - 1 Then Return bResult
        If int2 < 0 Or int2 > NumDataPoints - 1 Then Return bResult
        If w1 = 0 And w2 = 0 Then Return bResult
        If w1 + w2 = 0 Then Return bResult

        Try
            GPS_N(indx) = (w1 * GPS_N(int1) + w2 * GPS_N(int2)) / (w1 + w2)
            ' When the two longitudes have opposite signs and the first is beyond 170 in size, the
            ' first is moved by 360 to the other's side before averaging. Example: 179 with w1 = 1
            ' and -179 with w2 = 3 gives (-181 - 537) / 4 = -179.5, where a plain average would
            ' give -89.5.
            If GPS_E(int1) * GPS_E(int2) < 0 AndAlso Math.Abs(GPS_E(int1)) > 170 Then
                Dim lon1 As Double = GPS_E(int1)
                If lon1 > 0 Then
                    lon1 -= 360
                Else
                    lon1 += 360
                End If
                GPS_E(indx) = CommonFilesUtil.JalneRel.Angles.Angle180((w1 * lon1 + w2 * GPS_E(int2)) / (w1 + w2))
            Else
                GPS_E(indx) = (w1 * GPS_E(int1) + w2 * GPS_E(int2)) / (w1 + w2)
            End If

            If dcLogPerfVar.Count > 0 Then
                For Each pv As PerfObjects.clPerfVariable In dcLogPerfVar.Values
                    If pv.IsNumeric() Then
                        Try
                            ' A NaN at either source point leaves the target value unchanged for
                            ' that variable.
                            If Not Double.IsNaN(CDbl(Value(int1, pv.Name))) Then
                                If Not Double.IsNaN(CDbl(Value(int2, pv.Name))) Then
                                    ' Angle variables use the library's angle averaging for their
                                    ' range; all other numeric variables are averaged linearly.
                                    If pv.VariableType = PerfObjects.PerfVarTypeEnum.Angle180 Then
                                        Value(indx, pv.Name) = CommonFilesUtil.JalneRel.Angles.Angle180Avg(CDbl(Value(int1, pv.Name)), w1, CDbl(Value(int2, pv.Name)), w2)
                                    ElseIf pv.VariableType = PerfObjects.PerfVarTypeEnum.Angle360 Then
                                        Value(indx, pv.Name) = CommonFilesUtil.JalneRel.Angles.Angle360Avg(CDbl(Value(int1, pv.Name)), w1, CDbl(Value(int2, pv.Name)), w2)
                                    Else
                                        Value(indx, pv.Name) = (w1 * Value(int1, pv.Name) + w2 * Value(int2, pv.Name)) / (w1 + w2)
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ' The rethrown exception carries the variable name, the point time and
                            ' the inner message; the outer handler turns it into err.
                            Throw New Exception("" & pv.Name & "" & Me.DateTime(indx).ToString("") & "" & ex.Message)
                        End Try
                    End If
                Next
            End If

            If Not IsNothing(_arrStartEvent) Then
                ' The interpolated point gets an empty start event when the start event array
                ' reaches that index.
                If UBound(_arrStartEvent) >= indx Then _arrStartEvent(indx) = ""
            End If
            bResult = True
        Catch ex As Exception
            err = ex.Message
            bResult = False
        End Try
        Return bResult
    End Function
#End Region

#Region "Properties"

    ''' <summary>
    ''' Writes the same boat name onto every point; there is no getter.
    ''' </summary>
    Public WriteOnly Property BoatName As String
        Set(value As String)
            Dim i As Integer
            If NumDataPoints = 0 Then Exit Property
            For i = 0 To NumDataPoints - 1
                arrPoints(i).BoatName = value
            Next i
        End Set
    End Property

#End Region

#Region "Extract Datapoints: Cloning"

    ''' <summary>
    ''' Wraps the whole range, from point 0 to the last, with both tacks and all sailing modes.
    ''' </summary>
    Public Function GetAsSubset() As clDatapointsSubset
        Return New clDatapointsSubset(Me, 0, NumDataPoints - 1, PerfObjects.TackEnum.Both, PerfObjects.SailingModeEnum.All, False)
    End Function

    ''' <summary>
    ''' Wraps one date pair into arrays and uses the array overload, which keeps all current
    ''' variables.
    ''' </summary>
    Public Function Clone(ByVal dtStart As Date, ByVal dtEnd As Date) As clDataPoints
        Dim dtS(0) As Date
        dtS(0) = dtStart
        Dim dtE(0) As Date
        dtE(0) = dtEnd
        Return Clone(dtS, dtE)
    End Function

    ''' <summary>
    ''' Each pair with both ends set (not Date.MinValue) and start not after end becomes an index
    ''' range. Both ends use the closest point after the given time. Pairs beyond the shorter array
    ''' are ignored, and with no valid pair the clone is empty.
    ''' </summary>
    Public Function Clone(ByVal dtStart() As Date, ByVal dtEnd() As Date) As clDataPoints
        ' Sized from dtStart, which is enough because n never exceeds the number of pairs checked.
        Dim iStart(UBound(dtStart)) As Integer
        Dim iEnd(UBound(dtStart)) As Integer
        Dim n As Integer = -1
        Dim k As Integer
        For k = 0 To Math.Min(UBound(dtStart), UBound(dtEnd))
            If dtStart(k) <> Date.MinValue AndAlso dtEnd(k) <> Date.MinValue Then
                If dtStart(k) <= dtEnd(k) Then
                    n += 1
                    iStart(n) = GetClosestPointIndexAfter(dtStart(k))
                    iEnd(n) = GetClosestPointIndexAfter(dtEnd(k))
                End If
            End If
        Next k
        If n = -1 Then
            iStart = Nothing
            iEnd = Nothing
        Else
            ReDim Preserve iStart(n)
            ReDim Preserve iEnd(n)
        End If
        Return CloneIndexRanges(iStart, iEnd, dcPerfVars)
    End Function

    ''' <summary>
    ''' Clone limited to the requested variables. The start uses the closest point after dtStart and
    ''' the end the closest point before dtEnd, so the range stays inside the given times. A
    ''' reversed pair, or a lookup returning -1, gives an empty clone.
    ''' </summary>
    Public Function Clone(ByVal dtStart As Date, ByVal dtEnd As Date, ByVal dcPerfVars_ As Dictionary(Of String, PerfObjects.clPerfVariable)) As clDataPoints
        Dim cl As clDataPoints
        Dim iStart() As Integer = Nothing
        Dim iEnd() As Integer = Nothing
        If dtStart > dtEnd Then
            cl = CloneIndexRanges(iStart, iEnd, dcPerfVars_)
        Else
            ReDim iStart(0)
            iStart(0) = GetClosestPointIndexAfter(dtStart)
            If iStart(0) = -1 Then iStart = Nothing
            ReDim iEnd(0)
            iEnd(0) = GetClosestPointIndexBefore(dtEnd)
            If iEnd(0) = -1 Then iEnd = Nothing
            cl = CloneIndexRanges(iStart, iEnd, dcPerfVars_)
        End If
        Return cl
    End Function

    ''' <summary>
    ''' Normalises the ranges with the utility reorder and overlap-removal helpers, then flattens
    ''' them into one list of point indices. Ranges that are out of bounds or reversed are skipped.
    ''' </summary>
    Private Function CloneIndexRanges(ByVal iStart() As Integer, ByVal iEnd() As Integer, ByVal dcPerfVars_ As Dictionary(Of String, PerfObjects.clPerfVariable)) As clDataPoints
        iStart = CommonFilesUtil.modUtilities.IntegerArray_Reorder2(iStart, iEnd)
        CommonFilesUtil.modUtilities.RemoveIndexOverlap(iStart, iEnd)
        Dim idx() As Integer = Nothing
        If Not IsNothing(iStart) Then
            If Not IsNothing(iEnd) Then
                Dim n As Integer = -1
                Dim k As Integer, j As Integer
                For k = 0 To Math.Min(UBound(iStart), UBound(iEnd))
                    If iStart(k) >= 0 AndAlso iStart(k) < NumDataPoints AndAlso iEnd(k) >= 0 AndAlso iEnd(k) < NumDataPoints AndAlso iStart(k) <= iEnd(k) Then
                        If IsNothing(idx) Then
                            ' Each ReDim adds one slot more than the range needs, and the final
                            ' ReDim Preserve trims to n. Example: ranges 3..5 and 8..9 grow idx to
                            ' 4 and then 6 slots, n ends at 4, and the result is 3, 4, 5, 8, 9.
                            ReDim idx(iEnd(k) - iStart(k) + 1)
                        Else
                            ReDim Preserve idx(UBound(idx) + iEnd(k) - iStart(k) + 1)
                        End If
                        For j = iStart(k) To iEnd(k)
                            n += 1
                            idx(n) = j
                        Next j
                    End If
                Next k
                If n <> -1 Then ReDim Preserve idx(n)
            End If
        End If
        Return Clone(idx, dcPerfVars_)
    End Function

    ''' <summary>
    ''' Indices are sorted and deduplicated, and Nothing becomes an empty array. With dcPerfVars_
    ''' Nothing, every current variable is copied. Otherwise only requested names that exist here
    ''' are copied, and unknown names are dropped.
    ''' </summary>
    Public Function Clone(ByVal iIndex() As Integer, ByVal dcPerfVars_ As Dictionary(Of String, PerfObjects.clPerfVariable)) As clDataPoints
        If Not IsNothing(iIndex) Then Array.Sort(iIndex)
        iIndex = CommonFilesUtil.modUtilities.ArrayRemoveDuplicates(iIndex)
        ' No index (a reversed range or one without points) gives an empty set.
        If IsNothing(iIndex) Then iIndex = New Integer() {}
        Dim dcVars As New Dictionary(Of String, PerfObjects.clPerfVariable)
        Dim cl As clDataPoints
        Dim n As Integer
        Dim k As Integer

        If IsNothing(dcPerfVars_) Then
            For Each key As String In dcPerfVars.Keys
                dcVars.Add(key, dcPerfVars(key))
            Next
        Else
            For Each key As String In dcPerfVars_.Keys
                If dcPerfVars.ContainsKey(key) Then dcVars.Add(key, dcPerfVars(key))
            Next
        End If

        ' The clone shares eh and is sized to the number of selected indices; position n in the
        ' clone takes source point iIndex(k).
        cl = New clDataPoints(dcVars, eh)
        n = -1
        cl.InitializeDatapoints(iIndex.Length)
        For k = 0 To UBound(iIndex)
            n += 1
            cl.InitializeDatapoint(n, Me.DateTime(iIndex(k)))
            ' Each point and its sails come from Copy() of the source; phase and every kept
            ' variable value are copied by index.
            cl.arrPoints(n) = arrPoints(iIndex(k)).Copy()
            cl.SailsUp(n) = SailsUp(iIndex(k)).Copy()
            cl.PhaseNum(n) = PhaseNum(iIndex(k))
            For Each key As String In dcVars.Keys
                cl.Value(n, key) = Value(iIndex(k), key)
            Next
        Next k

        ' GPS timing lists are copied only for kept variables present in the Mean dictionary, one
        ' entry per selected index, so they line up with the clone's points.
        If Not IsNothing(_dcGPS_MeanDT) Then
            If _dcGPS_MeanDT.Count > 0 Then
                cl._dcGPS_MeanDT = New Dictionary(Of String, List(Of Double))
                cl._dcGPS_MaxDT = New Dictionary(Of String, List(Of Double))
                cl._dcGPS_MinDT = New Dictionary(Of String, List(Of Double))
                For Each key As String In dcVars.Keys
                    If _dcGPS_MeanDT.ContainsKey(key) Then
                        cl._dcGPS_MeanDT.Add(key, New List(Of Double))
                        cl._dcGPS_MaxDT.Add(key, New List(Of Double))
                        cl._dcGPS_MinDT.Add(key, New List(Of Double))
                        For k = 0 To UBound(iIndex)
                            cl._dcGPS_MeanDT(key).Add(_dcGPS_MeanDT(key)(iIndex(k)))
                            cl._dcGPS_MaxDT(key).Add(_dcGPS_MaxDT(key)(iIndex(k)))
                            cl._dcGPS_MinDT(key).Add(_dcGPS_MinDT(key)(iIndex(k)))
                        Next k
                    End If
                Next
            End If
        End If

        ' Gives the clone its own timestamp map and point numbers.
        cl.MapDataPointsToTimestamps()
        Return cl
    End Function

#End Region

#Region "Reset Datapoints"

    ''' <summary>
    ''' Resizes points and start events together to ubound + 1 entries and keeps existing ones; a
    ''' negative ubound changes nothing.
    ''' </summary>
    Public Sub RedimDatapoints(ByVal ubound As Integer)
        If ubound >= 0 Then
            ReDim Preserve arrPoints(ubound)
            ReDim Preserve _arrStartEvent(ubound)
        End If
    End Sub
#End Region
#Region "Populating Datapoints"

#Region "Mapping Datapoints to Timestamps"
    ''' <summary>
    ''' Numbers each point by its array position and maps its second offset from _dtOrigin to that
    ''' position. The map is left empty when there are no points.
    ''' </summary>
    Public Sub MapDataPointsToTimestamps()
        _dcDatapoints_DateTimeMap = New Dictionary(Of Long, Integer)
        If IsNothing(arrPoints) Then Exit Sub
        ' Nothing for a Date is its default value, so the origin is taken from the first point
        ' once and then kept on later rebuilds.
        If _dtOrigin = Nothing Then _dtOrigin = Me.DateTime(0)
        Dim i As Integer
        Dim Dindx As Long
        For i = 0 To UBound(arrPoints)
            arrPoints(i).PointNumber = i
            Dindx = (DateDiff(DateInterval.Second, _dtOrigin, arrPoints(i).Utc))
            If Not _dcDatapoints_DateTimeMap.ContainsKey(Dindx) Then _dcDatapoints_DateTimeMap.Add(Dindx, i)
        Next i
    End Sub
#End Region

#End Region

#Region "Recompute Bins"
    ''' <summary>
    ''' Recomputes, for each point, the bins whose flags are set. TWS and TWA use bounds derived
    ''' from the given bin centres. BSP uses AWA, AWS, BSP, the TWS bin and either the raw TWA
    ''' (bBinByTwsOnly) or the TWA bin, with the polar.
    ''' </summary>
    Public Sub RecomputeBinValues(ByVal TWSBins() As Double,
                                  ByVal TWABins() As Double,
                                  ByVal bTWSb As Boolean,
                                  ByVal bTWAb As Boolean,
                                  ByVal bBSPb As Boolean,
                                  ByVal bBinByTwsOnly As Boolean,
                                  ByVal Polar As CommonFilesUtil.JalneRel.clPolar)
        Dim i As Integer
        Dim TWSBinBounds() As Double, TWABinBounds() As Double
        If Not HasDataPoints Then Exit Sub
        ' With no flag set there is nothing to recompute.
        If bTWAb = False And bTWSb = False And bBSPb = False Then Exit Sub
        TWSBinBounds = CommonFilesUtil.modUtilities.GetTWSBinBounds(TWSBins)
        TWABinBounds = CommonFilesUtil.modUtilities.GetTWABinBounds(TWABins)
        For i = 0 To NumDataPoints - 1
            ' TWS_Bin and TWA_Bin are updated before BSP_Bin for the same point, so BSP binning
            ' sees the new bins when those flags are set.
            If bTWSb Then TWS_Bin(i) = CommonFilesUtil.modUtilities.GetBin(TWS(i), TWSBins, TWSBinBounds)
            If bTWAb Then TWA_Bin(i) = CommonFilesUtil.modUtilities.GetBin(TWA(i), TWABins, TWABinBounds)
            If bBSPb Then
                If bBinByTwsOnly Then
                    BSP_Bin(i) = CommonFilesUtil.modUtilities.ComputeBSP_Bin(
                    CDbl(Value(i, A.VariableName.AWA_)),
                    CDbl(Value(i, A.VariableName.AWS_)),
                    CDbl(Value(i, A.VariableName.BSP_)),
                    TWS_Bin(i),
                    TWA(i),
                    Polar)
                Else
                    BSP_Bin(i) = CommonFilesUtil.modUtilities.ComputeBSP_Bin(
                    CDbl(Value(i, A.VariableName.AWA_)),
                    CDbl(Value(i, A.VariableName.AWS_)),
                    CDbl(Value(i, A.VariableName.BSP_)),
                    TWS_Bin(i),
                    TWA_Bin(i),
                    Polar)
                End If
            End If
        Next i
    End Sub
#End Region
#Region "Assigning Phases"
    ''' <summary>
    ''' Assigns phNum_ to the points between dt0 and dt1, with both ends taken as the closest point
    ''' after the time. A reversed pair or a failed lookup changes nothing.
    ''' </summary>
    Public Sub SetPhaseNum(ByVal dt0 As Date,
                           ByVal dt1 As Date,
                           ByVal phNum_ As Integer)
        If dt0 > dt1 Then Exit Sub
        Dim d0 As Integer = GetClosestPointIndexAfter(dt0)
        Dim d1 As Integer = GetClosestPointIndexAfter(dt1)
        If d0 = -1 OrElse d1 = -1 OrElse d0 > d1 Then Exit Sub
        Dim i As Integer
        For i = d0 To d1
            PhaseNum(i) = phNum_
        Next
    End Sub

#End Region

#Region "NMEA"

    ''' <summary>
    ''' Sets the interruption flag, then asks each existing worker to stop; the log reader is
    ''' stopped only while it reports running.
    ''' </summary>
    Public Sub InterruptThread()
        bThreadInterruption = True

        If Not IsNothing(Thread_ComputeCalculatedVars) Then
            Thread_ComputeCalculatedVars.Interrupt()
        End If

        If Not IsNothing(Thread_ComputeCrossovers) Then
            Thread_ComputeCrossovers.Interrupt()
        End If

        If Not IsNothing(thLogFileRead) Then
            If thLogFileRead.IsRunning = True Then thLogFileRead.StopThread()
        End If

        If Not IsNothing(Thread_LoadVSpars) Then
            Thread_LoadVSpars.StopThread()
        End If

    End Sub

#End Region

#Region "Max Variable value"


#End Region

#Region "Init, Reset, Folder"

    ''' <summary>
    ''' Stops workers before clearing state, resets each point, then drops the points and
    ''' per-position data. The lookup dictionaries are left empty rather than Nothing.
    ''' </summary>
    Public Sub Reset()
        Dim i As Integer
        InterruptThread()
        If Not IsNothing(arrPoints) Then
            For i = 0 To UBound(arrPoints)
                If Not IsNothing(arrPoints(i)) Then arrPoints(i).Reset()
            Next
            arrPoints = Nothing
        End If
        _arrStartEvent = Nothing
        _dcGPS_MeanDT = Nothing
        _dcGPS_MaxDT = Nothing
        _dcGPS_MinDT = Nothing
        _dcDatapoints_DateTimeMap = New Dictionary(Of Long, Integer)
        _iLengthDataSeries = 0
        _dcPhaseNameToIndx = New Dictionary(Of Integer, String)
        _dcPhaseNameToIndx_reverseLookup = New Dictionary(Of String, Integer)
        _iPhaseIndx = 0
        _dcPhaseCount = New Dictionary(Of String, Integer)
        _dcSailUpIntToValue = New Dictionary(Of Integer, PerfObjects.clSailsUp)
        _dcSourceIntegerToString = New Dictionary(Of Integer, String)
        _dcSourceStringToInteger = New Dictionary(Of String, Integer)
    End Sub

    ''' <summary>
    ''' Compares only the first and last points' day and month, so it depends on the points being in
    ''' time order.
    ''' </summary>
    Public Function IsMultiDays() As Boolean
        If IsNothing(arrPoints) OrElse arrPoints.Length = 0 Then Return False
        Return arrPoints(0).Utc.Day <> arrPoints(UBound(arrPoints)).Utc.Day OrElse
               arrPoints(0).Utc.Month <> arrPoints(UBound(arrPoints)).Utc.Month
    End Function

#End Region

#Region "Does this dlg point exist?"
    ''' <summary>
    ''' The lookup returns -1 when no point has this time.
    ''' </summary>
    Public Function PointExists(ByVal datetime As Date) As Boolean
        Return GetPtIndexFromDateTime(datetime) <> -1
    End Function

#End Region


    ''' <summary>
    ''' Sorts points by UTC, then rebuilds the map so PointNumber and the second offsets match the
    ''' new positions.
    ''' </summary>
    Public Sub ReorderDatapointsFast()
        If HasDataPoints = False OrElse NumDataPoints = 1 Then Exit Sub
        Array.Sort(Of DataPoint)(arrPoints, Function(dp1 As DataPoint, dp2 As DataPoint) Date.Compare(dp1.Utc, dp2.Utc))
        MapDataPointsToTimestamps()
    End Sub

    ''' <summary>
    ''' Returns min latitude, max latitude, min longitude and max longitude in that order, or
    ''' Nothing with no points. The ±1000 starting values lie outside any coordinate, so the first
    ''' point replaces all four.
    ''' </summary>
    Public Function GetLatLonMinMax() As Double()
        Dim b(3) As Double
        Dim i As Integer
        b(0) = 1000# : b(1) = -1000
        b(2) = 1000# : b(3) = -1000
        If HasDataPoints = False Then Return Nothing
        For i = 0 To UBound(arrPoints)
            If arrPoints(i).Lat < b(0) Then b(0) = arrPoints(i).Lat
            If arrPoints(i).Lat > b(1) Then b(1) = arrPoints(i).Lat
            If arrPoints(i).Lon < b(2) Then b(2) = arrPoints(i).Lon
            If arrPoints(i).Lon > b(3) Then b(3) = arrPoints(i).Lon
        Next i
        Return b
    End Function

    ''' <summary>
    ''' Keeps only the points at the indices returned for the time window, in that order; when no
    ''' indices come back the whole set is Reset, which also stops the workers.
    ''' </summary>
    Public Sub RemoveDataPointsOutsideTimes(ByVal dtStart As Date, ByVal dtStop As Date)
        If IsNothing(arrPoints) Then Exit Sub
        Dim i As Integer()
        i = GetPointIndicesBetweenDateTimes(dtStart, dtStop)
        If IsNothing(i) Then
            Reset()
            Exit Sub
        End If

        Dim dp(UBound(i)) As DataPoint
        Dim se(UBound(i)) As String
        Dim k As Integer
        For k = 0 To UBound(i)
            dp(k) = arrPoints(i(k))
            If Not IsNothing(_arrStartEvent) AndAlso i(k) <= UBound(_arrStartEvent) Then se(k) = _arrStartEvent(i(k))
        Next
        arrPoints = dp
        ' The start events and GPS timing lists are indexed by point position, so they keep the
        ' same points.
        If Not IsNothing(_arrStartEvent) Then _arrStartEvent = se
        If Not IsNothing(_dcGPS_MeanDT) Then
            ' The loop walks a copy of the keys, which lets it replace the values in the same
            ' dictionary.
            For Each key As String In _dcGPS_MeanDT.Keys.ToList
                Dim lMean As New List(Of Double), lMax As New List(Of Double), lMin As New List(Of Double)
                For k = 0 To UBound(i)
                    lMean.Add(_dcGPS_MeanDT(key)(i(k)))
                    lMax.Add(_dcGPS_MaxDT(key)(i(k)))
                    lMin.Add(_dcGPS_MinDT(key)(i(k)))
                Next k
                _dcGPS_MeanDT(key) = lMean
                _dcGPS_MaxDT(key) = lMax
                _dcGPS_MinDT(key) = lMin
            Next
        End If
        ' Rebuilds point numbers and the timestamp map for the kept points.
        MapDataPointsToTimestamps()
    End Sub

    ''' <summary>
    ''' Hands every loading and filtering option to a loader worker and waits for it on this thread.
    ''' It then collects the missing variables and the error, and releases the worker. It returns
    ''' False with the error message prefixed, or True otherwise.
    ''' </summary>
    Public Function ReadDatapointsFromFile(ByVal LogFilePath As String,
                                           ByVal PerfVarSettings As PerfObjects.clPerfVarSettings,
                                           ByVal ComputeCalculatedVariables As Boolean,
                                           ByVal DayStart As Date,
                                           ByVal DayStop_ As Date,
                                           ByVal arrCompulsoryVars As List(Of String),
                                           ByVal MaxNumConsecutiveGPSErrors As Integer,
                                           ByVal bBSP_SOGFilter As Boolean,
                                           ByVal BSP_SOGTolerance As Double,
                                           ByRef arrMissingPerfVars As List(Of String),
                                           ByVal TimeStampShiftSeconds As Integer,
                                           ByVal dtExcludeStart() As Date, ByVal dtExcludeStop() As Date,
                                           ByVal df() As PerfObjects.clDataFilter,
                                           ByVal bInterpolateMissingLines_ As Boolean,
                                           ByVal intInterpolateMissingLinesSeconds_ As Integer,
                                           ByVal intRawDataFreq_ As Integer,
                                           ByVal Calibration As PerfObjects.clCalibration,
                                           ByVal FilterForBoatVarFromExpeditionLogs As Boolean,
                                           ByRef err As String) As Boolean

        bThreadInterruption = False
        err = ""

        thLogFileRead = New LogFileThreadObjects.cLoadDataFromFile_Thread(Me,
                                                     LogFilePath,
                                                     PerfVarSettings,
                                                     DayStart,
                                                     DayStop_,
                                                     arrCompulsoryVars,
                                                     MaxNumConsecutiveGPSErrors,
                                                     bBSP_SOGFilter,
                                                     BSP_SOGTolerance,
                                                     TimeStampShiftSeconds,
                                                     dtExcludeStart, dtExcludeStop,
                                                     df, bInterpolateMissingLines_,
                                                     intInterpolateMissingLinesSeconds_,
                                                     intRawDataFreq_, Calibration,
                                                     FilterForBoatVarFromExpeditionLogs,
                                                     eh)

        thLogFileRead.StartThread()

        ' Pumps Windows messages while waiting, so UI events are processed while the loader runs.
        While thLogFileRead.IsRunning
            Application.DoEvents()
        End While

        ' Results are read before the worker thread is aborted and released.
        thLogFileRead.GetResults(arrMissingPerfVars, err)
        System.Threading.Thread.Sleep(100)
        thLogFileRead.th.Abort()
        System.Threading.Thread.Sleep(100)
        thLogFileRead.th = Nothing
        thLogFileRead = Nothing

        If err <> "" Then
            err = "Error while reading log file: " & err & ". "
            Return False
        End If

        Return True
    End Function


End Class
