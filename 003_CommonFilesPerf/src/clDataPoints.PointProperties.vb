' Gives index-checked access to the per-point fields kept in arrPoints, and fills those points
' from one split log line. Raw strings become a date/time, a GPS position, numeric performance
' values and interned text codes, and the caller supplies each column position through a
' clPerfVariable. Getters and most setters check HasPointIndex first: an invalid index returns a
' sentinel such as -1, NaN, "" or an empty object, and a write is dropped. Sail configurations and
' text values are stored as integer ids with lookup dictionaries alongside. The time lookups run a
' binary search, which relies on arrPoints being in ascending Utc order.
Option Explicit On
Imports System.Drawing
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.clsCurveUtilities
Imports CommonFilesUtil.JalneRel.Polar
Imports CommonFilesUtil.modUtilities
Imports System.Math
Imports CommonFilesUtil.clCSV
Imports CommonFilesUtil.JalneRel.LatLong
Imports CommonFilesUtil.JalneRel

Partial Public Class clDataPoints
    ''' <summary>
    ''' Last sail-configuration id handed out; it is incremented before use, so ids start at 1, and
    ''' -1 on a point means no sails recorded.
    ''' </summary>
    Private _intNumSailsup As Integer
    ''' <summary>
    ''' Maps a clSailsUp idLabel to its id, so equal labels share one entry in dcSailsUp.
    ''' </summary>
    Private _dicSailsup As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Countdown text per point, kept beside arrPoints and indexed by the same point index.
    ''' </summary>
    Private _strCountdown As String()

#Region "Point values and properties"
    ''' <summary>
    ''' Returns one column as a Double() for numeric variables or a String() otherwise, or Nothing
    ''' when the name is unknown to either dictionary or there are no points. bAbs only affects the
    ''' numeric branch: stored values -3.5 and 2 come back as 3.5 and 2. In the text branch, any
    ''' conversion failure discards the whole array and returns Nothing.
    ''' </summary>
    Public Function Values(ByVal pvName As String, ByVal bAbs As Boolean) As Object
        If Not dcPerfVars.ContainsKey(pvName) Then Return Nothing
        If Not dcVarNameToIndex.ContainsKey(pvName) Then Return Nothing
        If NumDataPoints <= 0 Then Return Nothing
        If dcPerfVars(pvName).IsNumeric Then
            Dim dblValues(NumDataPoints - 1) As Double
            For i As Integer = 0 To NumDataPoints - 1
                dblValues(i) = CDbl(Value(i, pvName))
                If bAbs Then
                    dblValues(i) = Abs(dblValues(i))
                End If
            Next
            Return dblValues
        Else
            Try
                Dim strVals(NumDataPoints - 1) As String
                For i As Integer = 0 To NumDataPoints - 1
                    strVals(i) = CStr(Value(i, pvName))
                Next
                Return strVals
            Catch ex As Exception
                Return Nothing
            End Try
        End If
    End Function

    Public Function GetParentPhase(ByVal i As Integer) As structPhaseStartTimeAndDurationSec
        If Not HasPointIndex(i) Then
            ' An invalid index yields Date.MinValue with zero duration rather than an error.
            Return New structPhaseStartTimeAndDurationSec With {.dtStartTime = Date.MinValue, .DurationSec = 0}
        End If
        Return arrPoints(i).PhaseStartTimeAndDuration
    End Function

    Public Property ParentPhaseId(ByVal i As Integer) As Integer
        Get
            ' -1 is the "no phase" result for an index outside the points.
            If Not HasPointIndex(i) Then Return -1
            Return arrPoints(i).PhaseId
        End Get
        Set(value As Integer)
            arrPoints(i).PhaseId = value
        End Set
    End Property

    ''' <summary>
    ''' This and the following per-point properties share one rule: the getter returns a sentinel
    ''' for a bad index, and the setter silently ignores it.
    ''' </summary>
    Public Property BoatName(ByVal i As Integer) As String
        Get
            If Not HasPointIndex(i) Then Return ""
            Return arrPoints(i).BoatName
        End Get
        Set(value As String)
            If HasPointIndex(i) Then
                arrPoints(i).BoatName = value
            End If
        End Set
    End Property

    Public Property Countdown(ByVal i As Integer) As String
        Get
            If Not HasPointIndex(i) Then Return ""
            Return _strCountdown(i)
        End Get
        Set(value As String)
            If HasPointIndex(i) Then
                _strCountdown(i) = value
            End If
        End Set
    End Property

    Public Property SailsUp(ByVal i As Integer) As clSailsUp
        Get
            ' A fresh empty clSailsUp is returned both for a bad index and for a point whose
            ' SailsUpId is still -1, so callers never receive Nothing.
            If Not HasPointIndex(i) Then Return New clSailsUp
            If arrPoints(i).SailsUpId = -1 Then Return New clSailsUp
            Return dcSailsUp(arrPoints(i).SailsUpId)
        End Get
        Set(su As clSailsUp)
            ' Sail sets are deduplicated by idLabel. The first object seen for a label is stored
            ' under the next id, and later objects with the same label only reuse that id, so the
            ' getter returns the first registered instance.
            If HasPointIndex(i) Then
                If IsNothing(su) Then
                    ' Nothing is replaced by an empty clSailsUp through a recursive set, which
                    ' registers it under its own label. Exit Property keeps the code below from
                    ' dereferencing the null su.
                    SailsUp(i) = New clSailsUp
                    Exit Property
                End If
                Dim strLabel As String = su.idLabel
                If Not _dicSailsup.ContainsKey(strLabel) Then
                    _intNumSailsup += 1
                    _dicSailsup.Add(strLabel, _intNumSailsup)
                    dcSailsUp.Add(_intNumSailsup, su)
                End If
                arrPoints(i).SailsUpId = _dicSailsup(strLabel)
            End If
        End Set
    End Property

    Public Property PhaseNum(ByVal i As Integer) As Integer
        Get
            If Not HasPointIndex(i) Then Return -1
            Return arrPoints(i).PhaseNbr
        End Get
        Set(phNum_ As Integer)
            If HasPointIndex(i) Then
                arrPoints(i).PhaseNbr = phNum_
            End If
        End Set
    End Property

    Public Property RaceNum(ByVal i As Integer) As Integer
        Get
            If Not HasPointIndex(i) Then Return -1
            Return arrPoints(i).RaceNbr
        End Get
        Set(value As Integer)
            If HasPointIndex(i) Then
                arrPoints(i).RaceNbr = value
            End If
        End Set
    End Property

    Public Property LegNum(ByVal i As Integer) As Integer
        Get
            If Not HasPointIndex(i) Then Return -1
            Return arrPoints(i).LegNum
        End Get
        Set(value As Integer)
            If HasPointIndex(i) Then
                arrPoints(i).LegNum = value
            End If
        End Set
    End Property

    Public Property IsDogLeg(ByVal i As Integer) As Boolean
        Get
            ' An invalid index reports True here, unlike the other flags, which default to "not
            ' set".
            If Not HasPointIndex(i) Then Return True
            Return arrPoints(i).IsDogLeg
        End Get
        Set(value As Boolean)
            If HasPointIndex(i) Then
                arrPoints(i).IsDogLeg = value
            End If
        End Set
    End Property

    Public ReadOnly Property RaceLegLabel(ByVal i As Integer) As String
        Get
            Return RaceLegLabel(i, True)
        End Get
    End Property

    ''' <summary>
    ''' Example: race 2, leg 3, flagged as a dog leg, gives "Race 2 Leg 3 (dog leg)". If either
    ''' number is negative the result is "-". The one-argument overload always includes the dog-leg
    ''' suffix.
    ''' </summary>
    Public ReadOnly Property RaceLegLabel(ByVal i As Integer, ByVal bDisplayDogLeg As Boolean) As String
        Get
            If Not HasPointIndex(i) Then Return "-"
            If RaceNum(i) > -1 And LegNum(i) > -1 Then
                Return CStr("Race " & CStr(RaceNum(i)) & " Leg " & CStr(LegNum(i)) & IIf(bDisplayDogLeg And IsDogLeg(i), " (dog leg)", ""))
            End If
            Return "-"
        End Get
    End Property

    Public Property TWS_Bin(ByVal i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then Return Double.NaN
            Return arrPoints(i).TWS_Bin
        End Get
        Set(value As Double)
            If HasPointIndex(i) Then
                arrPoints(i).TWS_Bin = value
            End If
        End Set
    End Property

    Public Property TWA_Bin(ByVal i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then Return Double.NaN
            Return arrPoints(i).TWA_Bin
        End Get
        Set(value As Double)
            If HasPointIndex(i) Then
                arrPoints(i).TWA_Bin = value
            End If
        End Set
    End Property

    Public Property BSP_Bin(ByVal i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then Return Double.NaN
            Return arrPoints(i).BSP_Bin
        End Get
        Set(value As Double)
            If HasPointIndex(i) Then
                arrPoints(i).BSP_Bin = value
            End If
        End Set
    End Property

    Public Property Tag(ByVal i As Integer) As String
        Get
            If Not HasPointIndex(i) Then Return ""
            Return arrPoints(i).PhaseTag
        End Get
        Set(value As String)
            If HasPointIndex(i) Then
                arrPoints(i).PhaseTag = value
            End If
        End Set
    End Property

    Public Property DatapointType(ByVal i As Integer) As DatapointTypeEnum
        Get
            If Not HasPointIndex(i) Then Return DatapointTypeEnum.None
            Return arrPoints(i).PhaseType
        End Get
        Set(value As DatapointTypeEnum)
            If HasPointIndex(i) Then
                arrPoints(i).PhaseType = value
            End If
        End Set
    End Property

    Public Property SailingMode(ByVal i As Integer) As SailingModeEnum
        Get
            If Not HasPointIndex(i) Then Return SailingModeEnum.NotDefined
            Return arrPoints(i).SailingMode
        End Get
        Set(value As SailingModeEnum)
            If HasPointIndex(i) Then
                arrPoints(i).SailingMode = value
            End If
        End Set
    End Property

    Public ReadOnly Property Tack(ByVal i As Integer) As TackEnum
        Get
            If Not HasPointIndex(i) Then Return TackEnum.NotDefined
            If Not HasPerfVar(_strTWA) Then Return TackEnum.NotDefined
            ' Reads the stored TWA straight from the point's value row. Zero or positive counts as
            ' starboard, so TWA 0 is Stbd and -40 is Port.
            If arrPoints(i)(dcVarNameToIndex(_strTWA)) >= 0 Then Return TackEnum.Stbd
            Return TackEnum.Port
        End Get
    End Property

    Public ReadOnly Property TWS(ByVal i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then Return Double.NaN
            If Not dcPerfVars.ContainsKey(_strTWS) Then Return Double.NaN
            ' Goes through Value, so the result is whatever that accessor returns for the column,
            ' converted to Double. The TWA, TWD, BSP and VMG properties below follow the same
            ' pattern, with NaN when the variable is not defined.
            Return CDbl(Value(i, _strTWS))
        End Get
    End Property

    Public ReadOnly Property TWA(ByVal i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then Return Double.NaN
            If Not dcPerfVars.ContainsKey(_strTWA) Then Return Double.NaN
            Return CDbl(Value(i, _strTWA))
        End Get
    End Property

    Public ReadOnly Property TWD(ByVal i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then Return Double.NaN
            If Not dcPerfVars.ContainsKey(_strTWD) Then Return Double.NaN
            Return CDbl(Value(i, _strTWD))
        End Get
    End Property

    Public ReadOnly Property BSP(ByVal i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then Return Double.NaN
            If Not dcPerfVars.ContainsKey(_strBSP) Then Return Double.NaN
            Return CDbl(Value(i, _strBSP))
        End Get
    End Property

    Public ReadOnly Property VMG(ByVal i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then Return Double.NaN
            If Not dcPerfVars.ContainsKey(_strVMG) Then Return Double.NaN
            Return CDbl(Value(i, _strVMG))
        End Get
    End Property

    Public Property Rotation(ByVal i As Integer) As Double
        Get
            If Not HasPointIndex(i) Then Return Double.NaN
            Return arrPoints(i).Rotation
        End Get
        Set(value As Double)
            If HasPointIndex(i) Then
                arrPoints(i).Rotation = value
            End If
        End Set
    End Property
#End Region

#Region "Date and time"
    ''' <summary>
    ''' Resolves and bounds-checks the date column, or the date and time columns, before parsing. On
    ''' failure err holds the reason and the result is the default DateTime, so callers must check
    ''' err.
    ''' </summary>
    Public Function GetDateTimeFromArray(ByVal strValues() As String, ByVal bDateTimeInSameField As Boolean, bDateTimeExpedition As Boolean, bDateTimeBravo As Boolean, ByVal bAmericanDate As Boolean, ByVal pvDate As clPerfVariable, ByVal pvTime As clPerfVariable, ByVal pvDateTime As clPerfVariable, ByRef err As String) As DateTime
        Dim intTimePos As Integer = 0
        Dim intDatePos As Integer
        err = ""
        If bDateTimeInSameField Then
            intDatePos = pvDateTime.PositionInLog
            If intDatePos < 0 Or intDatePos > UBound(strValues) Then
                err = "Could not find data point date/time at log position " & intDatePos & ". Value array has " & strValues.Length & " elements."
                Return Nothing
            End If
        Else
            intDatePos = pvDate.PositionInLog
            If intDatePos < 0 Or intDatePos > UBound(strValues) Then
                err = "Could not find data point date at log position " & intDatePos & ". Value array has " & strValues.Length & " elements."
                Return Nothing
            End If
            intTimePos = pvTime.PositionInLog
            If intTimePos < 0 Or intTimePos > UBound(strValues) Then
                err = "Could not find data point time at log position " & intTimePos & ". Value array has " & strValues.Length & " elements."
                Return Nothing
            End If
            ' Separate date and time fields must come from different columns, because the overload
            ' below joins them as "date time".
            If intDatePos = intTimePos Then
                err = "Date position cannot be the same as time position [" & intTimePos & "," & intTimePos & "]."
                Return Nothing
            End If
        End If
        ' The format is detected from the date field alone and then reused for the joined date and
        ' time string.
        Dim strDateFormat As String = DetectDateFormat(strValues(intDatePos), bDateTimeInSameField, bDateTimeExpedition, bDateTimeBravo, bAmericanDate)
        Return GetDateTimeFromArray(strValues, bDateTimeInSameField, intDatePos, intTimePos, strDateFormat, err)
    End Function
    ''' <summary>
    ''' Parses either the single combined field or "date" &amp; " " &amp; "time". Any error text, or
    ''' a parse that yields the default DateTime, returns the default DateTime.
    ''' </summary>
    Public Function GetDateTimeFromArray(ByVal strValues() As String, ByVal bDateTimeInSameField As Boolean, ByVal intDate As Integer, ByVal intTime As Integer, ByVal strDateFormat As String, ByRef err As String) As DateTime
        Dim dt As DateTime
        err = ""
        If bDateTimeInSameField Then
            dt = GetFormattedDateTime(strValues(intDate), strDateFormat, err)
        Else
            Dim strD As String = strValues(intDate)
            Dim strT As String = strValues(intTime)
            dt = GetFormattedDateTime(strD & " " & strT, strDateFormat, err)
        End If
        If dt = Nothing Or err <> "" Then Return Nothing
        Return dt
    End Function
#End Region

#Region "GPS"
    ''' <summary>
    ''' Parses a position either from one combined field or from separate latitude and longitude
    ''' columns. Each failure sets err and returns Nothing, so a partial position is never returned.
    ''' </summary>
    Public Function GetGPSFromArray(ByVal strValues() As String, ByVal bGPSLatLonInSameField As Boolean, ByVal bGPSFormatDDMM As Boolean, ByVal pvGPSPos As clPerfVariable, ByVal pvGPSLat As clPerfVariable, ByVal pvGPSLon As clPerfVariable, ByRef err As String) As PointLatLon
        ' Starts at (0,0); Lat and Lon are overwritten only after their text passes the numeric
        ' check.
        Dim gps As New PointLatLon(0, 0)
        err = ""
        If bGPSLatLonInSameField Then
            If pvGPSPos.PositionInLog < 0 OrElse pvGPSPos.PositionInLog > UBound(strValues) Then
                err = "Could not identify GPS position values."
                Return Nothing
            End If
            ' The combined field is converted entirely by GPSPOSStringToLatLon; an empty result is
            ' the failure signal.
            gps = GPSPOSStringToLatLon(strValues(pvGPSPos.PositionInLog), bGPSFormatDDMM)
            If gps.IsEmpty Then
                err = "Could not identify GPS position values."
                Return Nothing
            End If
        Else
            If pvGPSLat.PositionInLog < 0 OrElse pvGPSLat.PositionInLog > UBound(strValues) Then
                err = "Could not identify GPS latitude values."
                Return Nothing
            End If
            If pvGPSLon.PositionInLog < 0 OrElse pvGPSLon.PositionInLog > UBound(strValues) Then
                err = "Could not identify GPS longitude values."
                Return Nothing
            End If

            Dim strG As String = strValues(pvGPSLat.PositionInLog)
            Dim intNS As Double
            ' The hemisphere comes from an S (or W for longitude) anywhere in the field, in either
            ' case, or from a minus sign, which the character filter below keeps, so "-12.5"
            ' without a letter stays -12.5.
            If InStr(strValues(pvGPSLat.PositionInLog).ToUpper, "S") > 0 Then
                intNS = -1
            Else
                intNS = 1
            End If
            ' Only digits, dots and minus signs are kept. In DDMM mode the remaining number is
            ' converted by GPSPosToDeg before the letter's sign is applied.
            strG = RemoveIllegalCharacters(strG, "-0123456789.")
            If Not CommonFilesUtil.modUtilities.IsNumeric(strG) Then
                err = "Could not identify GPS latitude values."
                Return Nothing
            Else
                ' The letter sign multiplies the parsed number, which in DDMM mode is first
                ' converted by GPSPosToDeg.
                gps.Lat = intNS * CDbl(IIf(bGPSFormatDDMM, GPSPosToDeg(CDbl(strG)), CDbl(strG)))
            End If


            strG = strValues(pvGPSLon.PositionInLog)
            ' Longitude follows the same steps, with W instead of S marking the negative
            ' hemisphere.
            If InStr(strValues(pvGPSLon.PositionInLog).ToUpper, "W") > 0 Then
                intNS = -1
            Else
                intNS = 1
            End If
            strG = RemoveIllegalCharacters(strG, "-0123456789.")
            If Not CommonFilesUtil.modUtilities.IsNumeric(strG) Then
                err = "Could not identify GPS longitude values."
                Return Nothing
            Else
                gps.Lon = intNS * CDbl(IIf(bGPSFormatDDMM, GPSPosToDeg(CDbl(strG)), CDbl(strG)))
            End If
        End If
        Return gps
    End Function
#End Region


#Region "Fill data"
    ''' <summary>
    ''' Fills one point's numeric values from the split line, using each variable's PositionInLog as
    ''' the column. The dcPerfVars parameter shadows the class member, while target columns still
    ''' come from the class's dcVarNameToIndex.
    ''' </summary>
    Public Function FillPerformanceScalarValuesFromArray(ByVal iPt As Integer, ByVal strValues() As String, ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByRef err As String) As Boolean
        ' fill performance scalar values for a given point
        Try
            err = ""
            If Not HasDataPoints Or iPt < 0 OrElse iPt >= NumDataPoints OrElse IsNothing(arrPoints(iPt)) Then
                err = "Point index is invalid " & iPt & "."
                Return False
            End If
            ' TWA is the one hard requirement: a non-numeric TWA rejects the whole point before
            ' any value is written.
            If dcPerfVars.ContainsKey(_strTWA) Then
                Dim intPos As Integer = dcPerfVars(_strTWA).PositionInLog
                If Not CommonFilesUtil.modUtilities.IsNumeric(strValues(intPos)) Then
                    err = err & IIf(err <> "", vbCrLf, "").ToString & "Cannot convert TWA value."
                    Return False
                End If
            End If

            ' Calculated, manually entered and text variables are skipped, since their values do
            ' not come straight from a numeric log column.
            For Each pv As clPerfVariable In dcPerfVars.Values
                If pv.IsCalculated Then Continue For
                If pv.IsManualEntry Then Continue For

                If Not pv.IsNumeric Then Continue For

                If pv.PositionInLog < 0 OrElse pv.PositionInLog > UBound(strValues) Then
                    ' A missing column is only recorded in err, and the loop goes on, so the
                    ' function can return True with a non-empty err.
                    err = err & IIf(err <> "", vbCrLf, "").ToString & "Cannot find perf var " & pv.Name & " in log."
                    Continue For
                End If
                ' now we are sure that pv has a value issued from a raw log variable
                If strValues(pv.PositionInLog) = "" Then
                    ' Empty cells are skipped, leaving whatever the point already held for that
                    ' variable.
                    Continue For
                End If

                Dim strV As String = strValues(pv.PositionInLog)
                If strV.Length > 0 Then
                    ' A trailing percent sign is stripped, so "85%" is stored as 85. Values that
                    ' are still not numeric are skipped without an error message.
                    If strV.EndsWith("%") Then
                        strV = Mid(strV, 1, strV.Length - 1)
                    End If
                    If Not CommonFilesUtil.modUtilities.IsNumeric(strV) Then Continue For
                    arrPoints(iPt)(dcVarNameToIndex(pv.Name)) = CDbl(strV)
                End If
            Next
            Return True
        Catch ex As Exception
            ' Any exception, such as an out-of-range TWA position, is turned into err and a False
            ' result.
            err = ex.Message
            Return False
        End Try
    End Function
    Public Function FillPerformanceTextValuesFromArray(ByVal iPt As Integer, ByVal strValues() As String, ByVal dcTextVars As Dictionary(Of String, clPerfVariable), ByRef err As String) As Boolean
        ' fill performance text values for a given point
        err = ""
        Try

            ' With no text variables there is nothing to do, so this succeeds even before the
            ' point index is checked.
            If IsNothing(dcTextVars) OrElse dcTextVars.Count = 0 Then Return True

            If Not HasDataPoints OrElse iPt < 0 OrElse iPt >= NumDataPoints OrElse IsNothing(arrPoints(iPt)) Then
                err = "Point index is invalid " & iPt & "."
                Return False
            End If

            For Each pv As clPerfVariable In dcTextVars.Values
                If pv.PositionInLog < 0 OrElse pv.PositionInLog > UBound(strValues) Then
                    err = err & IIf(err <> "", vbCrLf, "").ToString & "Cannot find perf var " & pv.Name & " in log."
                    Continue For
                End If
                Dim strV As String = strValues(pv.PositionInLog)
                ' Each value is normalised by CheckAndFormatLogTextValue before interning, so
                ' values that normalise to the same text share one code.
                strV = CheckAndFormatLogTextValue(strV, True, 20)
                ' Text is interned as a number. If maxTextIndex is 4 and "Upwind" is new, it gets
                ' code 5 in both direction maps, and later "Upwind" cells reuse 5. The point
                ' stores the code, not the string.
                If Not dcTextValueToIndex.ContainsKey(strV) Then
                    maxTextIndex += 1
                    dcTextValueToIndex.Add(strV, maxTextIndex)
                    dcTextIndexToValue.Add(maxTextIndex, strV)
                End If
                arrPoints(iPt)(dcVarNameToIndex(pv.Name)) = dcTextValueToIndex(strV)
            Next
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "Data point index from date"
    ' get data point index
    Public Function GetExactPointIndex(ByVal dtDateTime As DateTime) As Integer
        ' Uses the after-search and accepts the result only when its time matches exactly;
        ' otherwise -1.
        Dim iCl As Integer = GetClosestPointIndex(dtDateTime, True)
        If Me.DateTime(iCl) = dtDateTime Then Return iCl
        Return -1
    End Function
    Public Function GetClosestPointIndexAfter(ByVal dtDateTime As DateTime) As Integer
        Return GetClosestPointIndex(dtDateTime, True)
    End Function
    Public Function GetClosestPointIndexBefore(ByVal dtDateTime As DateTime) As Integer
        Return GetClosestPointIndex(dtDateTime, False)
    End Function
    ''' <summary>
    ''' Binary search on Utc. The after-search returns the first point at or after dtDateTime, or -1
    ''' past the end. The before-search returns the last point at or before it, and a time past the
    ''' end gives the last index. A time at or before the first point returns 0 in both modes.
    ''' </summary>
    Private Function GetClosestPointIndex(ByVal dtDateTime As DateTime, ByVal bAfter As Boolean) As Integer
        If IsNothing(arrPoints) Then Return -1
        If dtDateTime <= arrPoints(0).Utc Then Return 0
        If dtDateTime = arrPoints(UBound(arrPoints)).Utc Then Return UBound(arrPoints)

        If bAfter Then
            If dtDateTime > arrPoints(UBound(arrPoints)).Utc Then Return -1
            If dtDateTime < arrPoints(0).Utc Then Return 0
        Else
            If dtDateTime > arrPoints(UBound(arrPoints)).Utc Then Return UBound(arrPoints)
            If dtDateTime < arrPoints(0).Utc Then Return -1
        End If

        Dim intMinIndex As Integer = 0
        Dim intMaxIndex As Integer = UBound(arrPoints)

        ' "/" produces a Double that is rounded when stored in an Integer: (0+5)/2 = 2.5 becomes
        ' 2, and (0+7)/2 = 3.5 becomes 4. While the gap is at least 2, the midpoint still falls
        ' strictly inside it, so the loop always narrows.
        Dim iAverage As Integer = (intMaxIndex + intMinIndex) / 2
        ' Invariant: Utc(intMinIndex) < dtDateTime < Utc(intMaxIndex), which the earlier checks
        ' establish. The loop ends with the two indices adjacent. Example: Utc of 10, 20, 30 and
        ' 40 s and a target of 25 gives min 1 and max 2.
        While intMaxIndex - intMinIndex > 1
            iAverage = (intMaxIndex + intMinIndex) / 2
            If arrPoints(iAverage).Utc = dtDateTime Then Return iAverage
            If dtDateTime < arrPoints(iAverage).Utc Then
                ' go to low range
                intMaxIndex = iAverage
            Else
                ' go to high range
                intMinIndex = iAverage
            End If
        End While

        ' Because of the invariant, the after-search returns intMaxIndex whichever bound iAverage
        ' last matched. In the example that is index 2 (30 s), and the before-search below returns
        ' index 1 (20 s).
        If bAfter Then
            If dtDateTime >= arrPoints(intMaxIndex).Utc Or dtDateTime > arrPoints(iAverage).Utc Then Return intMaxIndex
            If dtDateTime = arrPoints(iAverage).Utc Or dtDateTime > arrPoints(intMinIndex).Utc Then Return iAverage

            Return intMinIndex
        Else
            If dtDateTime <= arrPoints(intMinIndex).Utc Or dtDateTime < arrPoints(iAverage).Utc Then Return intMinIndex
            If dtDateTime = arrPoints(iAverage).Utc Or dtDateTime < arrPoints(intMaxIndex).Utc Then Return iAverage

            Return intMaxIndex
        End If
    End Function
    ''' <summary>
    ''' When no point qualifies, the result is the default DateTime rather than an index of -1.
    ''' </summary>
    Public Function GetClosestDateAfter(ByVal dtDateTime As DateTime) As DateTime
        Dim iCl As Integer = GetClosestPointIndex(dtDateTime, True)
        If iCl = -1 Then
            Return Nothing
        End If
        Return Me.DateTime(iCl)
    End Function
    ''' <summary>
    ''' Mirror of GetClosestDateAfter using the before-search, so a time past the last point returns
    ''' the last point's time.
    ''' </summary>
    Public Function GetClosestDateBefore(ByVal dtDateTime As DateTime) As DateTime
        Dim iCl As Integer = GetClosestPointIndex(dtDateTime, False)
        If iCl = -1 Then
            Return Nothing
        End If
        Return Me.DateTime(iCl)
    End Function

#End Region

End Class
