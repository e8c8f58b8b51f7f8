' Holds a time series of DataPoint records for a set of performance variables; each point carries
' a UTC time, a position, an idBoatDay value and one double per variable. Variables are addressed
' by name but stored by a column index from dcVarNameToIndex. Text variables store an index into a
' string table that all text variables share, and entry 0 of that table is fixed at construction.
' Points are found by time through dcTimeKeyToIndex, which is keyed by whole seconds from
' dtFirstPoint, so any code that sets a point's time must keep that map in step. The expected
' order is construction, then InitializeDatapoints to size the arrays, then InitializeDatapoint or
' the append and load methods to fill slots; after that the Value, GPS and DateTime accessors read
' and write by slot.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.LogFileThreadObjects
Imports System.Runtime.InteropServices
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.modUtilities.clGlobalHelper
Imports CommonFilesUtil.JalneRel.LatLong
Imports Newtonsoft.Json

Partial Public Class clDataPoints
    ''' <summary>
    ''' given t0 - date time of first datapoint
    ''' use dateDiff(dateinterval.second) as keys to dcTimeKeyToIndex (dictionary ties time difference as key, to an index
    ''' for each point in arrPoints array
    ''' </summary>
    ''' <remarks>key is Time Difference from First Point in Seconds, value is Point Index
    ''' 7/1/2021 changed from integer to long, to use for key
    ''' </remarks>
    Private dcTimeKeyToIndex As New Dictionary(Of Long, Integer)
    ''' <summary>
    ''' Anchor time for every key in dcTimeKeyToIndex; Date.MinValue means no anchor yet. The first
    ''' InitializeDatapoint, append or load call sets it, and otherwise several accessors set it
    ''' from DateTime(0).
    ''' </summary>
    Private dtFirstPoint As Date = Date.MinValue
    ''' <summary>
    ''' Highest index handed out in the text table; it only grows, so an index is never reused for a
    ''' different string.
    ''' </summary>
    Private maxTextIndex As Integer = 0
    ''' <summary>
    ''' Text table from index to string, shared by all text variables; a point stores the index as a
    ''' double in the variable's column.
    ''' </summary>
    Private dcTextIndexToValue As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Reverse of dcTextIndexToValue, used to find an existing index before a new one is allocated;
    ''' the two maps are always added to together.
    ''' </summary>
    Private dcTextValueToIndex As New Dictionary(Of String, Integer)
    Private intAuxCounter As Integer = 0
    Private dcAuxIndex As New Dictionary(Of String, Integer)
    Private dcSailsUp As New Dictionary(Of Integer, clSailsUp)
    Public RawDataFreq As Integer
    ''' <summary>
    ''' copied from the MainMDI object's loaded perfvariables, this is all variables
    ''' the user has requested for display in the course
    ''' </summary>
    ''' <remarks></remarks>
    Private dcPerfVars As New Dictionary(Of String, clPerfVariable)
    ''' <summary>
    ''' Last column index given to a variable; -1 means none. It only grows, so a column freed by
    ''' RemovePerfVar is never reassigned.
    ''' </summary>
    Private maxVarIndex As Integer = -1
    ''' <summary>
    ''' Column index to variable name; RemovePerfVar can leave gaps, so the indices need not be
    ''' contiguous.
    ''' </summary>
    Private dcVarIndexToName As New Dictionary(Of Integer, String)
    Private dcVarNameToIndex As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' array of data points objects.  each point is datetime tagged, and can be aggregated
    ''' data from different sources
    ''' </summary>
    ''' <remarks>array of items, each with its own time</remarks>
    Private arrPoints() As DataPoint
    ''' <summary>
    ''' Parallel to arrPoints and sized with it in InitializeDatapoints.
    ''' </summary>
    Private arrPointLabels() As String = Nothing
    Private eh As New clErrorHandling
    Dim thrLoadData As cLoadDataFromFile_Thread
    Dim thrLoadVSpars As cLoadVSparsDataFromFile_Thread
    Dim thrComputeCalculated As cComputeCalculatedVariables_Thread
    Dim thrComputeCrossover As cComputeCrossoverVariables_Thread
    Private bBusy As Boolean = False
    ''' <summary>
    ''' Template of NaN values, one per variable in dcPerfVars, passed to each new DataPoint so that
    ''' unset columns read as NaN.
    ''' </summary>
    Private arrEmptyValues() As Double = Nothing
    Private dcSeries1 As Dictionary(Of String, List(Of Double))
    Private dcSeries2 As Dictionary(Of String, List(Of Double))
    Private dcSeries3 As Dictionary(Of String, List(Of Double))

    ''' <summary>
    ''' A Nothing error handler is replaced with a fresh one, so eh is never Nothing after
    ''' construction.
    ''' </summary>
    Public Sub New(dcPerfVars_ As Dictionary(Of String, clPerfVariable), eh_ As clErrorHandling)
        If IsNothing(eh_) Then
            eh_ = New clErrorHandling
        End If
        eh = eh_
        dcPerfVars = dcPerfVars_
        dcVarIndexToName = New Dictionary(Of Integer, String)
        dcVarNameToIndex = New Dictionary(Of String, Integer)
        maxVarIndex = -1
        dcTextValueToIndex = New Dictionary(Of String, Integer)
        dcTextIndexToValue = New Dictionary(Of Integer, String)
        ' Text index 0 is reserved for this fixed entry; the Value setter stores 0 for an empty
        ' text value.
        dcTextIndexToValue.Add(0, A.j.gc(7599))
        dcTextValueToIndex.Add(A.j.gc(7599), 0)
        maxTextIndex = 0
        ' Column indices follow the enumeration order of dcPerfVars.Values, starting at 0; a name
        ' that is already indexed is skipped and gets no second column.
        For Each pv As clPerfVariable In dcPerfVars.Values
            If Not dcVarNameToIndex.ContainsKey(pv.Name) Then
                If Not dcVarIndexToName.ContainsValue(pv.Name) Then
                    maxVarIndex += 1
                    dcVarIndexToName.Add(maxVarIndex, pv.Name)
                    dcVarNameToIndex.Add(pv.Name, maxVarIndex)
                    ' Text fields from every text variable go into the one shared table, so two
                    ' variables that list the same string share one index.
                    If pv.IsTextValue() Then
                        Dim s() As String = pv.TextFields()
                        If Not IsNothing(s) Then
                            For k As Integer = 0 To UBound(s)
                                If s(k) <> "" Then
                                    If Not dcTextValueToIndex.ContainsKey(s(k)) Then
                                        maxTextIndex += 1
                                        dcTextValueToIndex.Add(s(k), maxTextIndex)
                                        dcTextIndexToValue.Add(maxTextIndex, s(k))
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' An argument of zero or less leaves arrPoints and arrPointLabels untouched, so a set built
    ''' with 0 points keeps NumDataPoints at 0.
    ''' </summary>
    Public Sub InitializeDatapoints(NumDataPoints_ As Integer)
        If dcPerfVars.Count > 0 Then
            ReDim arrEmptyValues(dcPerfVars.Count - 1)
            For k As Integer = 0 To dcPerfVars.Count - 1
                arrEmptyValues(k) = Double.NaN
            Next
        End If
        If NumDataPoints_ > 0 Then
            ReDim arrPoints(NumDataPoints_ - 1)
            ReDim arrPointLabels(NumDataPoints_ - 1)
        End If
    End Sub

    ''' <summary>
    ''' Calls with no array or with an index outside 0..UBound(arrPoints) are ignored without an
    ''' error.
    ''' </summary>
    Public Sub InitializeDatapoint(iPt As Integer, dt As Date)
        If Not IsNothing(arrPoints) Then
            If iPt >= 0 Then
                If iPt <= UBound(arrPoints) Then
                    Dim nVals As Integer
                    Dim key As Long
                    ' Builds the NaN template here when InitializeDatapoints ran before any
                    ' variables existed.
                    If IsNothing(arrEmptyValues) Then
                        If dcPerfVars.Count > 0 Then
                            ReDim arrEmptyValues(dcPerfVars.Count - 1)
                            For k As Integer = 0 To dcPerfVars.Count - 1
                                arrEmptyValues(k) = Double.NaN
                            Next
                        End If
                    End If
                    ' The first initialized point fixes the anchor, whatever its index, and later
                    ' keys are measured from it.
                    If dtFirstPoint = Date.MinValue Then
                        dtFirstPoint = dt
                    End If
                    nVals = 0
                    If Not IsNothing(arrEmptyValues) Then
                        nVals = arrEmptyValues.Count
                    End If
                    arrPoints(iPt) = New DataPoint(nVals, arrEmptyValues)
                    arrPoints(iPt).Utc = dt
                    arrPoints(iPt).PointNumber = iPt
                    ' Key in whole seconds from the anchor: with the anchor at 10:00:00, a point
                    ' at 10:00:05 gets key 5 and one at 09:59:58 gets key -2.
                    key = DateDiff(DateInterval.Second, dtFirstPoint, dt)
                    ' When two points fall in the same second, the later call wins and the earlier
                    ' point can no longer be reached by time.
                    If dcTimeKeyToIndex.ContainsKey(key) Then
                        dcTimeKeyToIndex.Remove(key)
                    End If
                    dcTimeKeyToIndex.Add(DateDiff(DateInterval.Second, dtFirstPoint, dt), iPt)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True for a Nothing or empty source; any exception is caught and returned as False
    ''' with its message in err.
    ''' </summary>
    Public Function AppendNewDatapoints(newPts As clDataPoints, ByRef err As String) As Boolean
        Try
            err = ""
            If IsNothing(newPts) Then
                Return True
            End If
            If newPts.NumDataPoints = 0 Then
                Return True
            End If
            Dim n0 As Integer = NumDataPoints
            ' The argument is the last index the merged set needs: with 10 existing points and 4
            ' new ones, slots 10..13 are the ones written below.
            RedimDatapoints(n0 - 1 + newPts.NumDataPoints)
            For s As Integer = 0 To newPts.NumDataPoints - 1
                ' Source times are rekeyed against this set's anchor, not newPts' own. A second
                ' already present is skipped and its slot n0+s is not written here. If this set has
                ' no anchor yet, the first source point supplies it.
                If dtFirstPoint = Date.MinValue Then
                    dtFirstPoint = newPts.DateTime(s)
                End If
                Dim key As Long = DateDiff(DateInterval.Second, dtFirstPoint, newPts.DateTime(s))
                If Not dcTimeKeyToIndex.ContainsKey(key) Then
                    Dim idx As Integer = n0 + s
                    ' As in LoadDatapointsFromOtherSource, the point is a copy, and it takes its
                    ' position in this set.
                    arrPoints(idx) = newPts.arrPoints(s).Copy()
                    arrPoints(idx).PointNumber = idx
                    dcTimeKeyToIndex.Add(key, idx)
                End If
            Next
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies only the source points whose positions are listed in indices, in list order; the
    ''' entry at list position s goes to slot n0+s.
    ''' </summary>
    Public Function LoadDatapointsFromOtherSource(sourcePts As clDataPoints, indices As List(Of Integer), ByRef err As String) As Boolean
        Try
            err = ""
            If IsNothing(sourcePts) Then
                Return True
            End If
            If sourcePts.NumDataPoints = 0 Then
                Return True
            End If
            If IsNothing(indices) Then
                Return True
            End If
            If indices.Count = 0 Then
                Return True
            End If
            Dim n0 As Integer = NumDataPoints
            ' Makes room for one slot per listed index, including any that are later skipped as
            ' duplicate seconds.
            RedimDatapoints(n0 - 1 + indices.Count)
            For s As Integer = 0 To indices.Count - 1
                Dim srcIdx As Integer = indices(s)
                If dtFirstPoint = Date.MinValue Then
                    dtFirstPoint = sourcePts.DateTime(srcIdx)
                End If
                ' A listed position outside the source makes DateTime return Date.MinValue, and
                ' the Copy call below then fails inside the Try, so the method returns False.
                Dim key As Long = DateDiff(DateInterval.Second, dtFirstPoint, sourcePts.DateTime(srcIdx))
                If Not dcTimeKeyToIndex.ContainsKey(key) Then
                    Dim idx As Integer = n0 + s
                    arrPoints(idx) = sourcePts.arrPoints(srcIdx).Copy()
                    arrPoints(idx).PointNumber = idx
                    dcTimeKeyToIndex.Add(key, idx)
                End If
            Next
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    Public Function HasPerfVar(pvName As String) As Boolean
        Return dcPerfVars.ContainsKey(pvName)
    End Function

    ''' <summary>
    ''' Resolves the column to a name first, so a removed variable's old column reports False.
    ''' </summary>
    Private Function HasPerfVarAtIndex(idx As Integer) As Boolean
        If Not dcVarIndexToName.ContainsKey(idx) Then
            Return False
        Else
            Return HasPerfVar(dcVarIndexToName(idx))
        End If
    End Function

    ''' <summary>
    ''' An unknown name counts as numeric, so callers fall back to the numeric handling.
    ''' </summary>
    Private Function IsNumericVar(pvName As String) As Boolean
        If Not dcPerfVars.ContainsKey(pvName) Then
            Return True
        Else
            Return dcPerfVars(pvName).IsNumeric()
        End If
    End Function

    Private Function IsNumericVarAtIndex(idx As Integer) As Boolean
        If Not dcVarIndexToName.ContainsKey(idx) Then
            Return True
        Else
            Return IsNumericVar(dcVarIndexToName(idx))
        End If
    End Function

    ''' <summary>
    ''' A name already in dcPerfVars returns True without changes. Otherwise the variable gets the
    ''' next column index, and each existing point is asked to make room for that index.
    ''' </summary>
    Public Function AddPerfVar(pv As clPerfVariable, bComputeValue As Boolean, ByRef err As String) As Boolean
        err = ""
        If dcPerfVars.ContainsKey(pv.Name) Then
            Return True
        End If
        Try
            maxVarIndex += 1
            dcPerfVars.Add(pv.Name, pv)
            dcVarIndexToName.Add(maxVarIndex, pv.Name)
            dcVarNameToIndex.Add(pv.Name, maxVarIndex)
            If pv.IsTextValue() Then
                Dim s() As String = pv.TextFields()
                If Not IsNothing(s) Then
                    For k As Integer = 0 To UBound(s)
                        If s(k) <> "" Then
                            If Not dcTextValueToIndex.ContainsKey(s(k)) Then
                                maxTextIndex += 1
                                dcTextValueToIndex.Add(s(k), maxTextIndex)
                                dcTextIndexToValue.Add(maxTextIndex, s(k))
                            End If
                        End If
                    Next
                End If
            End If
            If NumDataPoints > 0 Then
                For j As Integer = 0 To UBound(arrPoints)
                    ' Reports progress every 100 points, measured against UBound(arrPoints).
                    If Not IsNothing(eh) AndAlso j Mod 100 = 0 Then
                        eh.SetProgressBarValue(j, UBound(arrPoints))
                    End If
                    arrPoints(j).EnsureVariableIndex(maxVarIndex)
                Next
            End If
            eh.Clear(clErrorHandling.MessageTypeEnum.ProgressBar)
            If bComputeValue Then
                ' The result of AddCalcVar, with its error text, becomes this method's result.
                Return AddCalcVar(pv.Name, err)
            End If
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drops the name from dcPerfVars and from both index maps; the points' stored values for that
    ''' column are not touched.
    ''' </summary>
    Public Sub RemovePerfVar(pvName As String)
        If dcPerfVars.ContainsKey(pvName) Then
            dcPerfVars.Remove(pvName)
        End If
        If dcVarNameToIndex.ContainsKey(pvName) Then
            Dim idx As Integer = dcVarNameToIndex(pvName)
            dcVarNameToIndex.Remove(pvName)
            dcVarIndexToName.Remove(idx)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new dictionary, so callers can add or remove entries without changing this set's
    ''' own dcPerfVars.
    ''' </summary>
    Public Function GetPerfVars() As Dictionary(Of String, clPerfVariable)
        Dim dc As New Dictionary(Of String, clPerfVariable)
        For Each key As String In dcPerfVars.Keys
            dc.Add(key, dcPerfVars(key))
        Next
        Return dc
    End Function

    Public Function GetPerfVar(varName As String) As clPerfVariable
        If varName = "" OrElse Not dcPerfVars.ContainsKey(varName) Then
            Return Nothing
        Else
            Return dcPerfVars(varName)
        End If
    End Function

    Public ReadOnly Property HasDataPoints As Boolean
        Get
            If IsNothing(arrPoints) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Default property with two Date arguments; it returns True when any whole second from dt0
    ''' through dt1, inclusive, has a point. The arguments are swapped when given in reverse order.
    ''' </summary>
    Default Public ReadOnly Property HasDataPointsBetween(dt0 As Date, dt1 As Date) As Boolean
        Get
            If IsNothing(arrPoints) Then
                Return False
            End If
            If dt0 > dt1 Then
                Dim dtTmp As Date = dt0
                dt0 = dt1
                dt1 = dtTmp
            End If
            If dtFirstPoint = Date.MinValue Then
                dtFirstPoint = DateTime(0)
            End If
            ' One lookup per second: 10:00:00 to 10:00:02 checks three keys. CInt throws
            ' OverflowException when the span exceeds Int32 seconds.
            For o As Integer = 0 To CInt(DateDiff(DateInterval.Second, dt0, dt1))
                If dcTimeKeyToIndex.ContainsKey(DateDiff(DateInterval.Second, dtFirstPoint, dt0.AddSeconds(o))) Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property NumDataPoints As Integer
        Get
            If IsNothing(arrPoints) Then
                Return 0
            Else
                Return arrPoints.Length
            End If
        End Get
    End Property

    ''' <summary>
    ''' Matches only on the exact whole-second key, so a point at 10:00:05.7 is found by any time
    ''' inside the second 10:00:05.
    ''' </summary>
    Public ReadOnly Property HasPointAtDate(dt As Date) As Boolean
        Get
            If IsNothing(arrPoints) OrElse IsNothing(arrPoints(0)) Then
                Return False
            End If
            If dtFirstPoint = Date.MinValue Then
                dtFirstPoint = DateTime(0)
            End If
            Return dcTimeKeyToIndex.ContainsKey(DateDiff(DateInterval.Second, dtFirstPoint, dt))
        End Get
    End Property

    ''' <summary>
    ''' A set whose slot 0 is still Nothing reports no valid index at all, even when later slots are
    ''' filled.
    ''' </summary>
    Public ReadOnly Property HasPointIndex(i As Integer) As Boolean
        Get
            If IsNothing(arrPoints) OrElse IsNothing(arrPoints(0)) Then
                Return False
            ElseIf i < 0 Then
                Return False
            ElseIf i >= arrPoints.Length Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when no point is keyed yet, -1 when the second has no point, and otherwise the
    ''' slot index.
    ''' </summary>
    Public Function GetPtIndexFromDateTime(dt As Date) As Integer
        If dcTimeKeyToIndex.Count = 0 Then
            Return 0
        End If
        If dtFirstPoint = Date.MinValue Then
            dtFirstPoint = DateTime(0)
        End If
        Dim key As Long = DateDiff(DateInterval.Second, dtFirstPoint, dt)
        If dcTimeKeyToIndex.ContainsKey(key) Then
            Return dcTimeKeyToIndex(key)
        Else
            Return -1
        End If
    End Function

    Public Property DateTime(i As Integer) As Date
        Get
            If Not HasPointIndex(i) Then
                Return Date.MinValue
            Else
                Return arrPoints(i).Utc
            End If
        End Get
        Set(value As Date)
            arrPoints(i).Utc = value
            arrPoints(i).PointNumber = i
            ' When the anchor is unset, it comes from slot 0; setting slot 0 first therefore makes
            ' that point key 0.
            If dtFirstPoint = Date.MinValue Then
                dtFirstPoint = DateTime(0)
            End If
            Dim key As Long = DateDiff(DateInterval.Second, dtFirstPoint, value)
            If dcTimeKeyToIndex.ContainsKey(key) Then
                dcTimeKeyToIndex.Remove(key)
            End If
            dcTimeKeyToIndex.Add(key, i)
        End Set
    End Property

    Public Property idBoatDay(i As Integer) As Integer
        Get
            If Not HasPointIndex(i) Then
                Return -1
            Else
                Return arrPoints(i).idBoatDay
            End If
        End Get
        Set(value As Integer)
            arrPoints(i).idBoatDay = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored PointNumber, which the initialize, append, load and DateTime paths set
    ''' equal to the slot index.
    ''' </summary>
    Public Function Index(i As Integer) As Integer
        If Not HasPointIndex(i) Then
            Return -1
        Else
            Return arrPoints(i).PointNumber
        End If
    End Function

    Public Property gps(i As Integer) As PointLatLon
        Get
            If Not HasPointIndex(i) Then
                Return New PointLatLon(Double.NaN, Double.NaN)
            Else
                Return arrPoints(i).LatLon
            End If
        End Get
        Set(value As PointLatLon)
            If HasPointIndex(i) Then
                arrPoints(i).LatLon = value
            End If
        End Set
    End Property

    Public Property GPS_N(i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then
                Return Double.NaN
            Else
                Return arrPoints(i).LatLon.Lat
            End If
        End Get
        Set(value As Double)
            If HasPointIndex(i) Then
                arrPoints(i).Lat = value
            End If
        End Set
    End Property

    Public Property GPS_E(i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then
                Return Double.NaN
            Else
                Return arrPoints(i).LatLon.Lon
            End If
        End Get
        Set(value As Double)
            If HasPointIndex(i) Then
                arrPoints(i).Lon = value
            End If
        End Set
    End Property

    Public Property GPSPos(i As Integer) As String
        Get
            Return GPSPos(i, True)
        End Get
        Set(value As String)
            GPSPos(i, True) = value
        End Set
    End Property

    ''' <summary>
    ''' With bDDMM the coordinates are converted by DegToGPSPos and the sign becomes a hemisphere
    ''' suffix; a value of exactly 0 takes the second suffix, because the test is &gt; 0.
    ''' </summary>
    Public Property GPSPos(i As Integer, bDDMM As Boolean) As String
        Get
            If Not HasPointIndex(i) Then
                Return ""
            ElseIf bDDMM Then
                Return CStr(Math.Abs(JalneRel.LatLong.DegToGPSPos(arrPoints(i).Lat))) & IIf(arrPoints(i).Lat > 0, A.j.gc(127186), A.j.gc(131833)).ToString() & CStr(Math.Abs(JalneRel.LatLong.DegToGPSPos(arrPoints(i).Lon))) & IIf(arrPoints(i).Lon > 0, A.j.gc(131838), A.j.gc(131846)).ToString()
            Else
                Return CStr(arrPoints(i).Lat) & A.j.gc(127186) & CStr(arrPoints(i).Lon) & A.j.gc(131838)
            End If
        End Get
        Set(Value As String)
            If HasPointIndex(i) Then
                ' Parsing uses the same bDDMM flag as the getter, so a string read in one format
                ' should be written back in that format.
                Dim pt As PointLatLon = JalneRel.LatLong.GPSPOSStringToLatLon(Value, bDDMM)
                arrPoints(i).Lat = pt.Lat
                arrPoints(i).Lon = pt.Lon
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike GPSPos, this getter does not check the index itself; GPS_N and GPS_E return NaN for
    ''' an invalid slot.
    ''' </summary>
    Public ReadOnly Property GPSPOS_String(i As Integer, bInputFormatIsDegreesMinutes As Boolean, intDecimals As Integer) As String
        Get
            If bInputFormatIsDegreesMinutes Then
                Dim strDecimals As String = ""
                Dim latMin, latDeg, lonMin, lonDeg As Double
                Dim strLon As String
                ' With intDecimals 0 the minutes format gets no fractional part.
                If intDecimals > 0 Then
                    strDecimals = A.j.gc(32993)
                    For k As Integer = 1 To intDecimals
                        strDecimals &= A.j.gc(15456)
                    Next
                End If
                ' The DegToGPSPos result is treated as degrees times 100 plus minutes: 5930.25
                ' gives latDeg 59 and latMin 30.25.
                latMin = JalneRel.Misc.MathRound(Math.Abs(JalneRel.LatLong.DegToGPSPos(GPS_N(i))), intDecimals)
                latDeg = CLng(latMin) \ 100
                latMin -= latDeg * 100
                Dim strLat As String = Format(latDeg, A.j.gc(167346)) & Format(latMin, A.j.gc(167353) & strDecimals)
                lonMin = JalneRel.Misc.MathRound(Math.Abs(JalneRel.LatLong.DegToGPSPos(GPS_E(i))), intDecimals)
                lonDeg = CLng(lonMin) \ 100
                lonMin -= lonDeg * 100
                strLon = Format(lonDeg, A.j.gc(167346)) & Format(lonMin, A.j.gc(167353) & strDecimals)
                Return CStr(strLat & IIf(GPS_N(i) > 0, A.j.gc(131830), A.j.gc(11579)) & A.j.gc(14372) & strLon & IIf(GPS_E(i) > 0, A.j.gc(131838), A.j.gc(131846)))
            Else
                Return CStr(JalneRel.Misc.MathRound(Math.Abs(GPS_N(i)), intDecimals) & IIf(GPS_N(i) > 0, A.j.gc(167358), A.j.gc(167363)) & A.j.gc(14372) & JalneRel.Misc.MathRound(Math.Abs(GPS_E(i)), intDecimals) & IIf(GPS_E(i) > 0, A.j.gc(167368), A.j.gc(167373)))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reports True for an unknown variable, a missing array or an index out of range, so callers
    ''' can treat all of these as no value.
    ''' </summary>
    Public ReadOnly Property IsNan(i As Integer, pvName As String) As Boolean
        Get
            If Not dcVarNameToIndex.ContainsKey(pvName) Then
                Return True
            ElseIf IsNothing(arrPoints) Then
                Return True
            ElseIf i < 0 Or i >= arrPoints.Length Then
                Return True
            Else
                Return Double.IsNaN(arrPoints(i)(dcVarNameToIndex(pvName)))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Numeric variables return the stored Double. Text variables turn the stored index back into
    ''' its string, with NaN read as "". An unknown name returns Nothing.
    ''' </summary>
    Public Property Value(i As Integer, pvName As String) As Object
        Get
            If Not dcPerfVars.ContainsKey(pvName) Then
                Return Nothing
            ElseIf Not dcVarNameToIndex.ContainsKey(pvName) Then
                Return Nothing
            ElseIf Not HasPointIndex(i) Then
                If dcPerfVars(pvName).IsNumeric() Then
                    Return Double.NaN
                Else
                    Return ""
                End If
            ElseIf dcPerfVars(pvName).IsNumeric() Then
                Return arrPoints(i)(dcVarNameToIndex(pvName))
            ElseIf Double.IsNaN(arrPoints(i)(dcVarNameToIndex(pvName))) Then
                Return ""
            Else
                ' The stored double is used as a key into the text table; an index with no entry
                ' there makes the dictionary lookup throw.
                Dim textIdx As Integer = CInt(arrPoints(i)(dcVarNameToIndex(pvName)))
                Return dcTextIndexToValue(textIdx)
            End If
        End Get
        Set(value As Object)
            If HasPointIndex(i) Then
                If dcPerfVars.ContainsKey(pvName) Then
                    If dcVarNameToIndex.ContainsKey(pvName) Then
                        If dcPerfVars(pvName).IsNumeric() Then
                            If Not IsNothing(value) Then
                                ' Any value that fails the numeric test, and Nothing, is stored as
                                ' NaN instead of raising an error.
                                If modUtilities.IsNumeric(CStr(value)) Then
                                    arrPoints(i)(dcVarNameToIndex(pvName)) = CDbl(value)
                                    Exit Property
                                End If
                            End If
                            arrPoints(i)(dcVarNameToIndex(pvName)) = Double.NaN
                            Exit Property
                        End If
                        Dim s As String = ""
                        If Not IsNothing(value) Then
                            Try
                                s = value.ToString()
                            Catch ex As Exception
                            End Try
                        End If
                        ' Text read in from logs passes through CheckAndFormatLogTextValue before
                        ' it is looked up.
                        If dcPerfVars(pvName).IsTextValue() And dcPerfVars(pvName).CalculationType = CalculatedPerfVarType.ReadInLog Then
                            s = CheckAndFormatLogTextValue(s, True, 20)
                        End If
                        ' An empty string is stored as 0, the reserved text index from the
                        ' constructor.
                        If String.IsNullOrEmpty(s) Then
                            arrPoints(i)(dcVarNameToIndex(pvName)) = 0
                            Exit Property
                        End If
                        ' ContainsValue scans the whole table on each new write; a new string
                        ' takes the next index and is added to both maps.
                        If Not dcTextIndexToValue.ContainsValue(s.ToString()) Then
                            maxTextIndex += 1
                            dcTextIndexToValue.Add(maxTextIndex, s.ToString())
                            dcTextValueToIndex.Add(s.ToString(), maxTextIndex)
                        End If
                        arrPoints(i)(dcVarNameToIndex(pvName)) = dcTextValueToIndex(s.ToString())
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Short form that passes False as the second argument of the two-argument overload.
    ''' </summary>
    Public Function Values(pvName As String) As Object
        Return Values(pvName, False)
    End Function
End Class
