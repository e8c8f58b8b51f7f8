Imports CommonFilesUtil

''' <summary>
''' A filtered view of a clDataPoints. It holds positions into the parent plus per-point bins,
''' sails, boat names and phases copied at construction.
''' </summary>
Public Class clDatapointsSubset


    Private m_PTS As clDataPoints
    Private m_DatapointsLookup As Generic.Dictionary(Of String, Double)()
    ''' <summary>
    ''' m_Index(n) is the parent index of subset point n. Every per-point property reads the parent
    ''' through it, so i runs from 0 to NumDatapoints - 1.
    ''' </summary>
    Private m_Index As Integer()



    ''' <summary>
    ''' The bin arrays are taken from the parent at Init. RecomputeBinValues rewrites only this
    ''' subset's copies.
    ''' </summary>
    Public TWS_Bin() As Double
    Public TWA_Bin() As Double
    Public BSP_Bin() As Double

    ''' <summary>
    ''' After Init this array keeps the parent's length. Only the first NumDatapoints entries are
    ''' filled, because Init trims only m_Index and the bin arrays.
    ''' </summary>
    Public SailsUp As PerformanceObjects.clSailsUp() 'array of sails up conditions. length must match length of PTS
    Public BoatName() As String 'array of boat names. length must match length of PTS

    Public ParentPhaseStartTimeAndDurationSec() As PerformanceObjects.structPhaseStartTimeAndDurationSec 'Phase Start time and duration for every datapoint .
    Public ParentPhaseId() As Integer 'Parent Phase ID for every datapoint .

    Private m_NumDatapoints As Integer = 0
    Private m_bIsMultiDays As Boolean = False

    ''' <summary>
    ''' Creates a subset of PTS from ifrom to iTo. Note however that if Tack_ is not both, only datapoints with the specified tack will be selected
    ''' </summary>
    ''' <param name="PTS_">Datapoints object</param>
    ''' <param name="iFrom">start index. If -1use 0</param>
    ''' <param name="iTo">Stop index. If -1, use PTS.NumDatapoints-1</param>
    ''' <param name="Tack_">Tack to select or both</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal PTS_ As clDataPoints, ByVal iFrom As Integer, ByVal iTo As Integer, ByVal Tack_ As PerformanceObjects.TackEnum, ByVal sailingMode_ As PerformanceObjects.SailingModeEnum, ByVal bIgnoreStaysail_ As Boolean)

        If iFrom = -1 Then iFrom = 0
        If iTo = -1 Then iTo = PTS_.NumDataPoints - 1
        Dim d(0) As Integer
        Dim i(0) As Integer
        d(0) = iFrom : i(0) = iTo

        ' Any other negative start is clamped to 0, and any negative stop means up to the last
        ' parent point.
        If d(0) < 0 Then d(0) = 0
        If i(0) < 0 Then i(0) = PTS_.NumDataPoints - 1

        Init(PTS_, d, i, Tack_, sailingMode_, bIgnoreStaysail_)
    End Sub
    ''' <summary>
    ''' Creates a subset of PTS from ifrom to iTo. Note however that if Tack_ is not both, only datapoints with the specified tack will be selected
    ''' </summary>
    ''' <param name="PTS_">Datapoints object</param>
    ''' <param name="iFrom">start index array</param>
    ''' <param name="iTo">Stop index array</param>
    ''' <param name="Tack_">Tack to select or both</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal PTS_ As clDataPoints, ByVal iFrom() As Integer, ByVal iTo() As Integer, ByVal Tack_ As PerformanceObjects.TackEnum, ByVal sailingMode_ As PerformanceObjects.SailingModeEnum, ByVal bIgnoreStaysail_ As Boolean)
        Init(PTS_, iFrom, iTo, Tack_, sailingMode_, bIgnoreStaysail_)
    End Sub
    Private Sub Init(ByVal PTS As clDataPoints, ByVal iFrom() As Integer, ByVal iTo() As Integer, ByVal Tack_ As PerformanceObjects.TackEnum, ByVal sailingMode_ As PerformanceObjects.SailingModeEnum, ByVal bIgnoreStaysail_ As Boolean)
        If IsNothing(PTS) Then
            ' A missing PTS is replaced with an empty clDataPoints, so later calls on m_PTS do not
            ' hit Nothing.
            m_PTS = New clDataPoints(New Dictionary(Of String, PerformanceObjects.clPerfVariable), Nothing)
            PTS = m_PTS
        Else
            m_PTS = PTS
        End If
        ' Missing arrays or arrays of different lengths fall back to one range covering every
        ' parent point.
        If IsNothing(iFrom) OrElse IsNothing(iTo) OrElse iFrom.Length <> iTo.Length Then
            ReDim iFrom(0) : iFrom(0) = 0
            ReDim iTo(0) : iTo(0) = m_PTS.NumDataPoints - 1
        End If
        'first, reorder the from and to arrays
        iFrom = modUtilities.IntegerArray_Reorder2(iFrom, iTo)
        'Then Remove any overlap in index arrays
        modUtilities.RemoveIndexOverlap(iFrom, iTo)


        Dim N As Integer = -1
        ' The arrays are sized to the parent's count, the most points any set of non-overlapping
        ' ranges can select.
        ReDim m_Index(PTS.NumDataPoints - 1)
        ReDim TWS_Bin(PTS.NumDataPoints - 1)
        ReDim TWA_Bin(PTS.NumDataPoints - 1)
        ReDim BSP_Bin(PTS.NumDataPoints - 1)
        ReDim SailsUp(PTS.NumDataPoints - 1)
        ReDim BoatName(PTS.NumDataPoints - 1)
        ReDim ParentPhaseStartTimeAndDurationSec(PTS.NumDataPoints - 1)
        ReDim ParentPhaseId(PTS.NumDataPoints - 1)
        m_bIsMultiDays = False
        Dim sFirstDate As String = ""

        For i As Integer = 0 To UBound(iFrom)

            ' -1 inside an individual range means the parent's first or last point.
            If iFrom(i) = -1 Then iFrom(i) = 0
            If iTo(i) = -1 Then iTo(i) = PTS.NumDataPoints - 1

            For k As Integer = iFrom(i) To iTo(i)

                ' A Tack_ of zero fails CBool, so like Both it applies no tack filter.
                If Tack_ <> PerformanceObjects.TackEnum.Both And CBool(Tack_) Then
                    If PTS.Tack(k) <> Tack_ Then Continue For
                End If
                If sailingMode_ <> PerformanceObjects.SailingModeEnum.All Then
                    If m_SailingModeIsIn(PTS.SailingMode(k), sailingMode_) = False Then Continue For
                End If


                ' -------------------------------------------------------------
                ' Add setting a string array containing the boat names
                ' for multi-boat race mode, we preserve all boat names in each datapoint object
                ' -------------------------------------------------------------
                N = N + 1
                ' Points count as multi-day once two of them format to different day strings.
                ' Times on the same calendar day never set the flag, and checking stops once it is
                ' set.
                If Not m_bIsMultiDays Then
                    If sFirstDate = "" Then
                        sFirstDate = PTS.DateTime(k).ToString("dd-MMM-yy")
                    ElseIf PTS.DateTime(k).ToString("dd-MMM-yy") <> sFirstDate Then
                        m_bIsMultiDays = True
                    End If
                End If
                m_Index(N) = k
                TWS_Bin(N) = PTS.TWS_Bin(k)
                TWA_Bin(N) = PTS.TWA_Bin(k)
                BSP_Bin(N) = PTS.BSP_Bin(k)
                SailsUp(N) = m_PTS.SailsUp(k).Copy 'Set sails up array

                ' Folds the staysail away. A spinnaker clears both headsail and staysail. A
                ' headsail clears the staysail. A staysail alone moves into Headsail. Afterwards
                ' Staysail is always empty.
                If bIgnoreStaysail_ Then
                    If SailsUp(N).Spinnaker <> "" Then
                        SailsUp(N).Staysail = ""
                        SailsUp(N).Headsail = ""
                    ElseIf SailsUp(N).Headsail <> "" Then
                        SailsUp(N).Staysail = ""
                    ElseIf SailsUp(N).Staysail <> "" Then
                        SailsUp(N).Headsail = SailsUp(N).Staysail
                        SailsUp(N).Staysail = ""
                    End If

                End If

                BoatName(N) = m_PTS.BoatName(k) 'Set boat names

                ' -------------------------------------------------------------
                ' Add setting a string array containing the phase start time and duration
                ' -------------------------------------------------------------
                ParentPhaseStartTimeAndDurationSec(N) = m_PTS.GetParentPhase(k) 'Set Parent Phase Start time and Duration array
                ParentPhaseId(N) = m_PTS.ParentPhaseId(k) 'Set Parent Phase ID array
            Next
        Next
        m_NumDatapoints = N + 1

        ' When nothing was selected, N is -1 and every array keeps the parent's full length.
        If N >= 0 Then
            ReDim Preserve m_Index(N)
            ReDim Preserve TWS_Bin(N)
            ReDim Preserve TWA_Bin(N)
            ReDim Preserve BSP_Bin(N)
        End If
    End Sub


    Public ReadOnly Property NumDatapoints() As Integer
        Get
            Return m_NumDatapoints
        End Get

    End Property

    Private Function m_SailingModeIsIn(ByVal ModeToTest As PerformanceObjects.SailingModeEnum, ByVal ModesMask As PerformanceObjects.SailingModeEnum) As Boolean
        ' The modes are bit flags. A point passes when its mode shares any bit with the mask.
        Return ((ModeToTest And ModesMask) > 0)
    End Function
    Public Function HasPerfVar(ByVal pvName As String) As Boolean
        HasPerfVar = m_PTS.HasPerfVar(pvName)
    End Function
    Public ReadOnly Property HasDataPoints() As Boolean
        Get
            Return (m_NumDatapoints > 0)
        End Get
    End Property
    Public ReadOnly Property IsMultiDays() As Boolean
        Get
            Return m_bIsMultiDays
        End Get
    End Property

    ''' <summary>
    ''' As the default property, subset(i) returns the time of subset point i.
    ''' </summary>
    Default Public ReadOnly Property DateTime(ByVal i As Integer) As Date
        Get
            Return m_PTS.DateTime(m_Index(i))
        End Get
    End Property

    Public ReadOnly Property GPS_N(ByVal i As Integer) As Double
        Get
            Return m_PTS.GPS_N(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property GPS_E(ByVal i As Integer) As Double
        Get
            Return m_PTS.GPS_E(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property GPSPos(ByVal i As Integer) As String
        Get
            Return m_PTS.GPSPos(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property GPSPos(ByVal i As Integer, ByVal bDDMM As Boolean) As String
        Get
            Return m_PTS.GPSPos(m_Index(i), bDDMM)
        End Get
    End Property
    Public ReadOnly Property GPSPOS_String(ByVal i As Integer, ByVal bInputFormatIsDegreesMinutes As Boolean, ByVal intDecimals As Integer) As String
        Get
            Return m_PTS.GPSPOS_String(m_Index(i), bInputFormatIsDegreesMinutes, intDecimals)
        End Get
    End Property

    Public ReadOnly Property Value(ByVal i As Integer, ByVal pvName As String) As Object
        Get
            Return m_PTS.Value(m_Index(i), pvName)
        End Get
    End Property
    Public ReadOnly Property RaceNum(ByVal i As Integer) As Integer
        Get
            Return m_PTS.RaceNum(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property LegNum(ByVal i As Integer) As Integer
        Get
            Return m_PTS.LegNum(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property IsDogLeg(ByVal i As Integer) As Boolean
        Get
            Return m_PTS.IsDogLeg(m_Index(i))
        End Get
    End Property

    Public ReadOnly Property RaceLegLabel(ByVal i As Integer) As String
        Get
            Return m_PTS.RaceLegLabel(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property PhaseNum(ByVal i As Integer) As String
        Get
            Return m_PTS.PhaseNum(m_Index(i))
        End Get
    End Property

    Public ReadOnly Property Tag(ByVal i As Integer) As String
        Get
            Return m_PTS.Tag(m_Index(i))
        End Get
    End Property

    Public ReadOnly Property DatapointType(ByVal i As Integer) As PerformanceObjects.DatapointTypeEnum
        Get
            Return m_PTS.DatapointType(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property SailingMode(ByVal i As Integer) As PerformanceObjects.SailingModeEnum
        Get
            Return m_PTS.SailingMode(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property Tack(ByVal i As Integer) As PerformanceObjects.TackEnum
        Get
            Return m_PTS.Tack(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property TWS(ByVal i As Integer) As Double
        Get
            Return m_PTS.TWS(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property TWA(ByVal i As Integer) As Double
        Get
            Return m_PTS.TWA(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property TWD(ByVal i As Integer) As Double
        Get
            Return m_PTS.TWD(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property BSP(ByVal i As Integer) As Double
        Get
            Return m_PTS.BSP(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property VMG(ByVal i As Integer) As Double
        Get
            Return m_PTS.VMG(m_Index(i))
        End Get
    End Property
    Public ReadOnly Property Rotation(ByVal i As Integer) As Double
        Get
            Return m_PTS.Rotation(m_Index(i))
        End Get
    End Property

    Public ReadOnly Property IsNan(ByVal i As Integer, ByVal varName As String) As Boolean
        Get

            Return m_PTS.IsNan(m_Index(i), varName)
        End Get

    End Property
    ''' <summary>
    ''' Returns the index of the closet point after given date
    ''' </summary>
    ''' <param name="dtDateTime"></param>
    ''' <returns></returns>
    ''' <remarks>Returns -1 if no point found after the date</remarks>
    Public Function GetClosestPointIndexAfter(ByVal dtDateTime As Date) As Integer
        GetClosestPointIndexAfter = _GetClosestPointIndex(dtDateTime, True)

    End Function
    ''' <summary>
    ''' Returns the index of the closet point before given date
    ''' </summary>
    ''' <param name="dtDateTime"></param>
    ''' <returns></returns>
    ''' <remarks>Returns -1 if no point found after the date</remarks>
    Public Function GetClosestPointIndexBefore(ByVal dtDateTime As Date) As Integer
        GetClosestPointIndexBefore = _GetClosestPointIndex(dtDateTime, False)

    End Function
    ''' <summary>
    ''' Returns the index of the closet point before or after given date
    ''' </summary>
    ''' <param name="dtDateTime"></param>
    ''' <param name="bAfter"></param>
    ''' <returns></returns>
    ''' <remarks>Returns -1 if no point found after the date</remarks>
    Private Function _GetClosestPointIndex(ByVal dtDateTime As Date, ByVal bAfter As Boolean) As Integer

        If m_NumDatapoints = 0 Then Return -1
        If dtDateTime = m_PTS.DateTime(m_Index(0)) Then Return 0 'Handle easy cases
        If dtDateTime = m_PTS.DateTime(m_Index(UBound(m_Index))) Then
            Return UBound(m_Index)
        End If
        'If wanted date is outside the min or max range of the dataset, return -1
        If bAfter Then
            If dtDateTime > m_PTS.DateTime(m_Index(UBound(m_Index))) Then Return -1
            If dtDateTime < m_PTS.DateTime(m_Index(0)) Then Return 0
        Else
            If dtDateTime > m_PTS.DateTime(m_Index(UBound(m_Index))) Then Return UBound(m_Index)
            If dtDateTime < m_PTS.DateTime(m_Index(0)) Then Return -1
        End If
        ' ctr starts at b, because a is 0 so a / 2 adds nothing. If the loop never runs (two
        ' points), the tests after it still see a valid ctr.
        Dim a As Integer = 0, b As Integer = UBound(m_Index), ctr As Integer = b + a / 2
        While b - a > 1
            ' VB "/" divides as floating point, and the assignment rounds half to even. For a=0,
            ' b=3 this gives 1.5 → 2, and for a=2, b=5 it gives 3.5 → 4. While b - a > 1 the
            ' result stays strictly between a and b, so the loop always narrows.
            ctr = (b + a) / 2
            If m_PTS.DateTime(m_Index(ctr)) = dtDateTime Then
                Return ctr
            ElseIf dtDateTime < m_PTS.DateTime(m_Index(ctr)) Then
                b = ctr
            Else
                a = ctr
            End If
        End While

        'Find closet point before the wanted date. When we exit the while loop,
        'We know that a<=b and that either a and/or b contain the wanted index
        'We want to return 
        'if bAfter is True and dt = a, dtDateTime can then be > a and <= (a+1)
        'if bAfter is False and dtDateTime = (a+1), dtDateTime can then not be <=b and >=a

        If bAfter Then
            ' The earlier checks keep DateTime(a) < dtDateTime < DateTime(b), and ctr ends equal
            ' to a or b. So this branch returns b, the first point after the date.
            If dtDateTime >= m_PTS.DateTime(m_Index(b)) Or dtDateTime > m_PTS.DateTime(m_Index(ctr)) Then Return b
            If dtDateTime = m_PTS.DateTime(m_Index(ctr)) Or dtDateTime > m_PTS.DateTime(m_Index(a)) Then Return ctr
            Return a
        Else
            ' Under the same bounds this branch returns a, the last point before the date.
            If dtDateTime <= m_PTS.DateTime(m_Index(a)) Or dtDateTime < m_PTS.DateTime(m_Index(ctr)) Then Return a
            If dtDateTime = m_PTS.DateTime(m_Index(ctr)) Or dtDateTime < m_PTS.DateTime(m_Index(b)) Then Return ctr
            Return b
        End If
    End Function
    ''' <summary>
    ''' returns closest date after given date
    ''' </summary>
    ''' <param name="dtDateTime"></param>
    ''' <returns></returns>
    ''' <remarks>Returns Datetime.minValue if no point found after the date</remarks>
    Public Function GetClosestDateAfter(ByVal dtDateTime As Date) As Date
        Dim ctr As Integer

        ctr = _GetClosestPointIndex(dtDateTime, True)

        ' Date.MinValue stands for "no point on that side".
        If ctr = -1 Then Return Date.MinValue

        Return Me.DateTime(ctr)
    End Function
    Public Function GetClosestDateBefore(ByVal dtDateTime As Date) As Date
        Dim ctr As Integer

        ctr = _GetClosestPointIndex(dtDateTime, False)

        If ctr = -1 Then Return Date.MinValue

        Return Me.DateTime(ctr)
    End Function
    ''' <summary>
    ''' Returns a double array containing values between the 2 dates
    ''' </summary>
    ''' <param name="pvName"></param>
    ''' <param name="dtStartDateTime"></param>
    ''' <param name="dtStopDateTime"></param>
    ''' <returns></returns>
    ''' <remarks>Returns empty Array if errors</remarks>
    Public Function GetValuesArrayBetweenDateTimes(ByVal pvName As String, ByVal dtStartDateTime As Date, ByVal dtStopDateTime As Date) As Double()
        ' These checks return Nothing, not an empty array.
        If Not m_PTS.HasPerfVar(pvName) Then Return Nothing
        If dtStartDateTime > dtStopDateTime Then Return Nothing

        Dim dblArr() As Double = Nothing

        If dtStartDateTime > dtStopDateTime Then Return Nothing

        Dim i As Integer, k As Integer = -1
        ' k stays -1 only while the start is after the last point. Each pass moves the start one
        ' second, so the cost grows with the gap until the start passes the stop.
        While k = -1
            k = GetClosestPointIndexAfter(dtStartDateTime)
            If k = -1 Then
                dtStartDateTime = dtStartDateTime.AddSeconds(1)
                If dtStartDateTime > dtStopDateTime Then Return Nothing
            End If
        End While
        Dim j As Integer = -1
        ' j stays -1 only while the stop is before the first point. The stop moves back one second
        ' per pass until it falls below the start.
        While j = -1
            j = GetClosestPointIndexBefore(dtStopDateTime)
            If j = -1 Then
                dtStopDateTime = dtStopDateTime.AddSeconds(-1)
                If dtStopDateTime < dtStartDateTime Then Return Nothing
            End If
        End While

        ' j < k happens when no point lies between the two times. With points at 10:00 and 10:05
        ' and a range of 10:01–10:02, k is 1 and j is 0, so the result is Nothing.
        If k = -1 Or j = -1 Or j < k Then Return Nothing  'This shouldn't happen but I do not trust myself 100%

        Dim perfVar As PerformanceObjects.clPerfVariable = m_PTS.GetPerfVars.Item(pvName)
        If IsNothing(perfVar) Then Return Nothing
        ' Value returns Object. Each element is converted to Double below, so only numeric
        ' variables are allowed through.
        If Not perfVar.IsNumeric Then Return Nothing

        ReDim dblArr(j - k)
        Dim ctr As Integer = 0

        For i = k To j
            dblArr(ctr) = Value(i, pvName)
            ctr = ctr + 1
        Next
        If ctr - 1 <> j - k Then ReDim Preserve dblArr(ctr - 1)
        Return dblArr
    End Function

    Public Sub RecomputeBinValues(ByVal TWSBins() As Double, ByVal TWABins() As Double, ByVal bTWSb As Boolean, ByVal bTWAb As Boolean, ByVal bBSPb As Boolean, ByVal bBinByTwsOnly As Boolean, ByVal Polar As JalneRel.clPolar)
        If Not HasDataPoints Then Exit Sub
        ' Nothing is rebinned unless at least one flag is set.
        If Not bTWAb And Not bTWSb And Not bBSPb Then Exit Sub
        Dim TWSBin_Bounds() As Double = modUtilities.GetTWSBinBounds(TWSBins), TWABin_Bounds() As Double = modUtilities.GetTWABinBounds(TWABins)

        For i As Integer = 0 To Me.NumDatapoints - 1
            ' TWS and TWA bins are set before the BSP bin in the same pass, so BSP_Bin uses the
            ' bins just computed when those flags are on.
            If bTWSb Then TWS_Bin(i) = modUtilities.GetBin(Me.TWS(i), TWSBins, TWSBin_Bounds)
            If bTWAb Then TWA_Bin(i) = modUtilities.GetBin(Me.TWA(i), TWABins, TWABin_Bounds)
            If bBSPb Then
                If bBinByTwsOnly Then
                    ' This branch passes the TWA reading where the other branch passes TWA_Bin(i).
                    BSP_Bin(i) = modUtilities.ComputeBSP_Bin(Me.Value(i, "TWD"), Me.Value(i, "TWA"), Me.Value(i, "BSP"), TWS_Bin(i), Me.Value(i, "TWA"), Polar)
                Else
                    BSP_Bin(i) = modUtilities.ComputeBSP_Bin(Me.Value(i, "TWD"), Me.Value(i, "TWA"), Me.Value(i, "BSP"), TWS_Bin(i), TWA_Bin(i), Polar)
                End If
            End If
        Next
    End Sub

End Class
