' Turns a stream of sampled boat data around one mark rounding into window averages, validity
' flags and derived manoeuvre figures. DoCalculations is the entry point. It snaps the rounding
' time and window lengths to the sample step and finds index windows before, during and after the
' rounding. It then averages each tracked variable into per-window dictionaries and derives tack,
' rounding type, wind deltas and speed minima, finishing with Rotation_Calculations. The index
' fields, the value dictionaries and ErrCode are shared state that CalculateExtraMRCalibVars,
' AutoDetectWands and the accessor properties read or overwrite, so DoCalculations normally runs
' first. Failures are recorded as bit flags through AddErrCode, alongside IsValid and ErrMsg.
Imports CommonFilesUtil
Imports CommonFilesUtil.ConstantsUtil
Imports CommonFilesUtil.FilterFuncs
Imports CommonFilesUtil.JalneRel.Misc
Imports CommonFilesUtil.JalneRel.Angles
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.modCSV
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.clDataPoints
Imports CommonFilesUtil.HtmlHelper
Imports CommonFilesUtil.IO

Namespace PerformanceObjects
''' <summary>class representing a MarkRounding, before or after a tack</summary>
Public Class clMarkRounding
    Public idBoatDay As Long = 0
    ''' <summary>
    ''' Time of the rounding point. DoCalculations snaps it with RoundSeconds to the data step.
    ''' Rotation and wand times are all measured from this instant.
    ''' </summary>
    Public DateTime As Date
    Public BoatName As String
    ''' <summary>
    ''' Cleared at the start of every DoCalculations call and set True only when that method reaches
    ''' its final return.
    ''' </summary>
    Public bComputationsOk As Boolean
    ''' <summary>
    ''' DoCalculations resets this to True on entry and clears it on each failed check. The
    ''' reaching-ratio checks clear it without returning, so the later averages are still computed
    ''' for such roundings.
    ''' </summary>
    Public IsValid As Boolean
    ''' <summary>
    ''' DoCalculations sets this twice. It first guesses from the TWA of the first window point,
    ''' then sets it again from the averaged "Heading TM" before the rounding. The second value
    ''' drives rounding type, delta signs and VMG_Min.
    ''' </summary>
    Public IsTopMark As Boolean
    Public HasTack As Boolean = False
    Public HasJibe As Boolean = False
    ''' <summary>
    ''' Derived in DoCalculations from the mark type, TackBefore, and whether any tack or jibe
    ''' timestamp fell inside the analysed span.
    ''' </summary>
    Public RoundingType As TackEnum = TackEnum.NotDefined
    Public AddedByUser As Boolean = False 'had to be manually added
    Public TackBefore As TackEnum 'tack before mark rounding
    Public TackAfter As TackEnum ' tack after mark rounding
    Public SailsUpBefore As clSailsUp = New clSailsUp 'sails set before mark rounding (see .BreachType)
    Public SailsUpAfter As clSailsUp = New clSailsUp 'sails set after mark rounding (see .BreachType)
    ''' <summary>
    ''' Index of the rounding point in the data. It stays -1 until AutoDetectWands resolves it by
    ''' exact timestamp match.
    ''' </summary>
    Public iRounding As Integer = -1
    ''' <summary>
    ''' Start of the before-window. With iBefore1 it bounds an inclusive index range; -1 means not
    ''' located.
    ''' </summary>
    Public iBefore0 As Integer = -1
    Public iBefore1 As Integer = -1
    ''' <summary>
    ''' Inclusive index range of points strictly between the before-window end and the start of the
    ''' after-window.
    ''' </summary>
    Public iDuring0 As Integer = -1
    Public iDuring1 As Integer = -1
    ''' <summary>
    ''' Inclusive index range of the after-window, which ends at the after boundary. AutoDetectWands
    ''' may replace both ends.
    ''' </summary>
    Public iAfter0 As Integer = -1
    Public iAfter1 As Integer = -1
    Private mDateTimeBefore As Date
    Private mDateTimeAfter As Date
    Private mTimeBeforeSeconds As Integer
    Private mTimeAfterSeconds As Integer

    ''' <summary>
    ''' Averaging window length in seconds. DoCalculations rounds it to a multiple of RawDataFreq,
    ''' so with a step of 4 a requested 10 becomes 8 (10/4 = 2.5 rounds to even 2).
    ''' </summary>
    Public AvgTime As Integer
    ''' <summary>
    ''' Threshold compared with the averaged "Percentage Of Target VMG" before and after the
    ''' rounding. A lower value rejects the rounding as too slow.
    ''' </summary>
    Public minBspTrgPctg As Double = 60 'published via XML/JSON
    ''' <summary>
    ''' Bin chosen by GetBin for AvgBeforeAfterTWS among the TWS bins passed to DoCalculations.
    ''' </summary>
    Public TWS_Bin As Double

    ''' <summary>
    ''' Sample step used as the rounding unit for every second-based length in DoCalculations.
    ''' </summary>
    Public RawDataFreq As Integer

    Public ReadOnly Property DateTimeStr() As String
        Get
            ' Formats with the "dateFormat" entry from ConstantsUtil.StrConst, so the output
            ' follows that shared configuration.
            Return DateTime.ToString(ConstantsUtil.StrConst("dateFormat"))
        End Get
    End Property
    Public SeaState As Integer 'used in filtering by Conditions: LSC.Type_LSC
    Public ErrMsg As String = ""
    ''' <summary>
    ''' Combination of MarkRoundingErrorEnum flags built by AddErrCode. NotDefined means nothing
    ''' recorded yet, and DoCalculations changes it to Valid only when no flag has been added by the
    ''' time the wind figures are computed.
    ''' </summary>
    Public ErrCode As MarkRoundingErrorEnum = MarkRoundingErrorEnum.NotDefined
    ''' <summary>
    ''' Set by Rotation_Calculations as DateDiff from DateTime to the rotation start point, so
    ''' points before the rounding give negative seconds. Integer.MinValue means it was not found.
    ''' </summary>
    Public TimeStartRotation As Integer = Integer.MinValue 'in seconds before the MR
    Public TimeEndRotation As Integer = Integer.MinValue 'in seconds before the MR
    ''' <summary>
    ''' Rotation rate with the largest magnitude between rotation start and end, keeping its sign.
    ''' NaN until Rotation_Calculations finds both ends.
    ''' </summary>
    Public Rotation_Max As Double = Double.NaN
    Public TimeRotation_Max As Double = Integer.MinValue
    ''' <summary>
    ''' Rudder value with the largest magnitude over the rotation span, keeping its sign.
    ''' </summary>
    Public Rudder_Max As Double = Double.NaN 'in seconds before the MR
    Public TimeRudder_Max As Integer = Integer.MinValue 'in seconds before the MR
    ''' <summary>
    ''' Absolute TWA at the last point of the rotation span.
    ''' </summary>
    Public TWAEndOfRotation As Double = Double.NaN
    Public cTWD_Off As Double = Double.NaN 'highest true wind deflection between iBefore0 and the end of rotation
    ''' <summary>
    ''' Lowest value across the three windows' averagers. It falls back to 0 when any window has no
    ''' averager for the variable.
    ''' </summary>
    Public BSP_Min As Double = Double.NaN
    Public SOG_Min As Double = Double.NaN
    ''' <summary>
    ''' For top marks this is the smallest "Value at End Exit Maneuver" over the three windows. For
    ''' bottom marks it is the largest.
    ''' </summary>
    Public VMG_Min As Double = Double.NaN

    ''' <summary>
    ''' Subset of the caller's variable dictionary limited to MARKROUNDING_PERF_VARS.
    ''' CalculateExtraMRCalibVars may add entries later.
    ''' </summary>
    Public dcPerfVars As Dictionary(Of String, clPerfVariable) 'variables that are included in the mark rounding database
    ''' <summary>
    ''' One averager per tracked variable for each window, keyed by variable name. They are rebuilt
    ''' on each DoCalculations call.
    ''' </summary>
    Private dcAvgBefore As Dictionary(Of String, JalneRel.clAverage)
    Private dcAvgDuring As Dictionary(Of String, JalneRel.clAverage)
    Private dcAvgAfter As Dictionary(Of String, JalneRel.clAverage)
    ''' <summary>
    ''' Rounded window averages per variable. Text variables instead hold the raw value at the first
    ''' point of each window.
    ''' </summary>
    Private dcValuesBefore As Dictionary(Of String, Double)
    Private dcValuesAfter As Dictionary(Of String, Double)


    ''' <summary>
    ''' Wind change across the rounding, sign-adjusted by mark type in DoCalculations so both mark
    ''' types read the same way.
    ''' </summary>
    Public DeltaTWS As Double = Double.NaN
    Public DeltaTWD As Double = Double.NaN

    ''' <summary>
    ''' Mean of the before and after wind values, rounded to one decimal.
    ''' </summary>
    Public AvgBeforeAfterTWD As Double = Double.NaN
    Public AvgBeforeAfterTWS As Double = Double.NaN

    Public RaceLeg As String = ""

    Public mrFromFile As clMarkRounding = Nothing

    Public ReadOnly Property DateTimeBefore() As Date
        Get
            ' Boundary between the before-window and the during span. DoCalculations sets it as
            ' DateTime minus TimeBeforeSeconds, and AutoDetectWands may move it.
            Return mDateTimeBefore
        End Get
    End Property
    Public ReadOnly Property DateTimeAfter() As Date
        Get
            ' Boundary at the end of the after-window, set as DateTime plus TimeAfterSeconds or
            ' moved by AutoDetectWands.
            Return mDateTimeAfter
        End Get
    End Property

    ''' <summary>test whether applied options are different from the default ones</summary>
    ''' <param name="MROptions"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OptionsDifferentFromDefault(ByVal MROptions As clMarkRoundingOptions) As Boolean
        ' A missing options object counts as different. The stored lengths are already snapped to
        ' the sample step, so a default of 25 s with a step of 2 is stored as 24 (12.5 rounds to
        ' even 12) and reports a difference.
        If IsNothing(MROptions) Then Return True
        ' Window lengths are compared against the top or bottom defaults, chosen by the mark type
        ' detected during calculation.
        If IsTopMark Then
            If TimeBeforeSeconds <> MROptions.TimeBeforeTop Then Return True
            If TimeAfterSeconds <> MROptions.TimeAfterTop Then Return True
        Else
            If TimeBeforeSeconds <> MROptions.TimeBeforeBot Then Return True
            If TimeAfterSeconds <> MROptions.TimeAfterBot Then Return True
        End If
        If AvgTime <> MROptions.AvgTime Then Return True
        If minBspTrgPctg <> MROptions.minBspTrgPctg Then Return True

        Return False
    End Function
    ''' <summary>get list of variables that are variable in this MR</summary>
    ''' <param name="bIncludeOrigWind"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property VariableList(ByVal bIncludeOrigWind As Boolean) As String()
        Get
            ' Returns Nothing rather than an empty array when no listed variable is tracked. Names
            ' keep the order of MARKROUNDING_PERF_VARS.
            Dim arr() As String = Nothing
            For i As Integer = 0 To UBound(MARKROUNDING_PERF_VARS)
                If Not IsNothing(dcPerfVars) Then
                    If dcPerfVars.ContainsKey(MARKROUNDING_PERF_VARS(i)) Then
                        ' Names whose first five characters are "TWDor" are included only when
                        ' bIncludeOrigWind is set.
                        If bIncludeOrigWind Or Mid(MARKROUNDING_PERF_VARS(i), 1, 5) <> "TWDor" Then
                            ' The array grows by one slot per match, and the match is written into
                            ' the new last slot.
                            If IsNothing(arr) Then ReDim arr(0) Else ReDim Preserve arr(arr.Length)
                            arr(UBound(arr)) = MARKROUNDING_PERF_VARS(i)
                        End If
                    End If
                End If
            Next
            Return arr
        End Get
    End Property

    ''' <summary>
    ''' Recomputes every figure for one rounding and returns True only when all rejecting checks
    ''' pass. On False, IsValid, ErrMsg and usually ErrCode explain why; partially filled fields may
    ''' remain. The IsTopMark argument is not read, because the member is assigned through Me from
    ''' the data itself.
    ''' </summary>
    Public Function DoCalculations(ByVal MarkRoundingDateTime As DateTime,
                                   ByVal IsTopMark As Boolean,
                                   ByRef PTS As clDataPoints,
                                   dcPerfVars_ As Dictionary(Of String, clPerfVariable),
                                   ByVal arrTackTimes As List(Of DateTime),
                                   ByVal arrGybeTimes As List(Of DateTime),
                                   arrTWSBins() As Double,
                                   ByVal AvgTime_ As Integer,
                                   ByVal minBspTrgPctg_ As Double,
                                   ByVal TimeBeforeSeconds_ As Integer,
                                   ByVal TimeAfterSeconds_ As Integer,
                                   ByVal PerfPolar As JalneRel.clPolar,
                                   ByVal UpBSPTarget As JalneRel.clInterpLine,
                                   ByVal UpTWATarget As JalneRel.clInterpLine,
                                   ByVal DnBSPTarget As JalneRel.clInterpLine,
                                   ByVal DnTWATarget As JalneRel.clInterpLine,
                                   ByVal intRawDataFreq_ As Integer) As Boolean

        Try

            ' The rounding time is snapped to the sample step first, because all window boundaries
            ' and exact timestamp lookups below derive from it.
            DateTime = RoundSeconds(MarkRoundingDateTime, intRawDataFreq_) 'set to nearest second
            RawDataFreq = intRawDataFreq_

            ErrMsg = ""
            bComputationsOk = False

            ' The three lengths are rounded to whole multiples of the step using
            ' round-half-to-even. For example, 30 s with a step of 4 gives 7.5, which rounds to 8,
            ' giving 32 s.
            AvgTime = Math.Round(AvgTime_ / intRawDataFreq_, 0) * intRawDataFreq_
            mTimeBeforeSeconds = Math.Round(TimeBeforeSeconds_ / intRawDataFreq_, 0) * intRawDataFreq_
            mTimeAfterSeconds = Math.Round(TimeAfterSeconds_ / intRawDataFreq_, 0) * intRawDataFreq_
            minBspTrgPctg = minBspTrgPctg_

            ' Starts optimistic. Each check below either only flags the problem or flags it and
            ' returns early.
            IsValid = True : ErrMsg = "" 'set it to true until proven otherwise
            HasTack = False : HasJibe = False

            'set date/times before and after mark rounding
            mDateTimeBefore = DateTime.AddSeconds(-mTimeBeforeSeconds)
            ' The before boundary lies TimeBeforeSeconds before the rounding and the after
            ' boundary TimeAfterSeconds after it. The windows are built relative to these two
            ' instants.
            mDateTimeAfter = DateTime.AddSeconds(mTimeAfterSeconds)

            'default settings
            If Not PTS.HasDataPoints Then
                ' Without any data points no window can be located, so the call fails immediately.
                IsValid = False : ErrMsg = "Not a Mark Rounding"
                AddErrCode(MarkRoundingErrorEnum.NotAMarkRounding)
                Return False
            End If

            'determine what variables we will do calculations for
            dcPerfVars = New Dictionary(Of String, clPerfVariable)
            ' Only variables named in MARKROUNDING_PERF_VARS and present in the caller's
            ' dictionary are tracked. Later lookups of anything else return NaN or Nothing.
            For i = 0 To UBound(MARKROUNDING_PERF_VARS)
                If dcPerfVars_.ContainsKey(MARKROUNDING_PERF_VARS(i)) Then
                    dcPerfVars.Add(MARKROUNDING_PERF_VARS(i), dcPerfVars_.Item(MARKROUNDING_PERF_VARS(i)))
                End If
            Next

            ' Point counts in the before and after windows, used as denominators of the reaching
            ' ratios.
            Dim iEnterManeuver As Integer, iExitManeuver As Integer
            Dim jReaching As Integer = 0
            Dim jBroadReaching As Integer = 0

            Dim FirstLoop As Boolean = True

            ' The analysed span starts one AvgTime earlier than the before boundary, since that is
            ' where the before-window begins. Without an exact timestamp match, the closest later
            ' point is used.
            iBefore0 = PTS.GetPtIndexFromDateTime(mDateTimeBefore.AddSeconds(-AvgTime)) 'get index of point at t-AvgTime
            If iBefore0 = -1 Then iBefore0 = PTS.GetClosestPointIndexAfter(mDateTimeBefore.AddSeconds(-AvgTime))
            If iBefore0 = -1 Then
                IsValid = False : ErrMsg = "There is not enough data before the mark rounding."
                AddErrCode(MarkRoundingErrorEnum.NotAMarkRounding)
                Return False
            End If
            ' The span ends at the after boundary, again falling back to the closest later point.
            iAfter1 = PTS.GetPtIndexFromDateTime(mDateTimeAfter)
            If iAfter1 = -1 Then iAfter1 = PTS.GetClosestPointIndexAfter(mDateTimeAfter)
            If iAfter1 = -1 Then
                IsValid = False : ErrMsg = "There is not enough data after the mark rounding."
                AddErrCode(MarkRoundingErrorEnum.NotAMarkRounding)
                Return False
            End If

            'set indices enter/exit maneuver
            iAfter0 = -1 : iBefore1 = -1 : iDuring0 = -1 : iDuring1 = -1
            ' A single pass assigns each point to a window. The before-window is [before−AvgTime,
            ' before], the during span is (before, after−AvgTime) and the after-window is
            ' [after−AvgTime, after]. For example, with a rounding at 12:00:00, 30 s each side and
            ' AvgTime 10, these are 11:59:20–11:59:30, then 11:59:30–12:00:20 exclusive, then
            ' 12:00:20–12:00:30.
            For i = iBefore0 To iAfter1
                If FirstLoop Then
                    ' Provisional mark type from the first point: a TWA magnitude under 90 means
                    ' the approach is upwind, so the mark is treated as a top mark.
                    Me.IsTopMark = Math.Abs(PTS.TWA(i)) < 90
                    FirstLoop = False
                End If
                ' Tack and jibe detection needs an exact timestamp match between a data point and
                ' an entry in the lists.
                If arrTackTimes.Contains(PTS.DateTime(i)) Then HasTack = True
                If arrGybeTimes.Contains(PTS.DateTime(i)) Then HasJibe = True
                ' iBefore1 keeps moving forward, so it ends as the last point inside the
                ' before-window.
                If PTS.DateTime(i) >= mDateTimeBefore.AddSeconds(-AvgTime) And PTS.DateTime(i) <= mDateTimeBefore Then
                    iBefore1 = i
                    iEnterManeuver += 1
                    ' Off-course points are counted per window. For a top mark, Reaching points
                    ' before and BroadReaching points after are counted; for a bottom mark it is
                    ' the reverse.
                    If Me.IsTopMark And PTS.SailingMode(i) = SailingModeEnum.Reaching Then jReaching += 1
                    If Not Me.IsTopMark And PTS.SailingMode(i) = SailingModeEnum.BroadReaching Then jBroadReaching += 1
                End If
                If PTS.DateTime(i) > mDateTimeBefore And PTS.DateTime(i) < mDateTimeAfter.AddSeconds(-AvgTime) Then
                    If iDuring0 = -1 Then iDuring0 = i
                    iDuring1 = i
                End If
                If PTS.DateTime(i) >= mDateTimeAfter.AddSeconds(-AvgTime) And PTS.DateTime(i) <= mDateTimeAfter Then
                    If iAfter0 = -1 Then iAfter0 = i
                    iExitManeuver += 1
                    If Me.IsTopMark And PTS.SailingMode(i) = SailingModeEnum.BroadReaching Then jBroadReaching += 1
                    If Not Me.IsTopMark And PTS.SailingMode(i) = SailingModeEnum.Reaching Then jReaching += 1
                End If
            Next

            ' The before and after windows are mandatory. A missing during span only sets a
            ' message, leaves IsValid as it is and does not return.
            If iBefore0 = -1 Or iBefore1 = -1 Then
                IsValid = False : ErrMsg = "There is not enough data before the mark rounding."
                AddErrCode(MarkRoundingErrorEnum.NotEnoughPointsBefore)
                Return False
            End If
            If iDuring0 = -1 Or iDuring1 = -1 Then
                ErrMsg = "There is not enough data while the mark rounding."
            End If
            If iAfter0 = -1 Or iAfter1 = -1 Then
                IsValid = False : ErrMsg = "There is not enough data after the mark rounding."
                AddErrCode(MarkRoundingErrorEnum.NotEnoughPointsAfter)
                Return False
            End If
            ' Half or more off-course points in the before-window flags the rounding invalid but
            ' does not stop the calculation. For example, 5 Reaching points out of 10 before a top
            ' mark gives 0.5 and adds ReachingBefore.
            If jReaching / iEnterManeuver >= 0.5 Then
                IsValid = False : ErrMsg = "Not a " & IIf(Me.IsTopMark, "Top", "Bottom") & " mark rounding: not enough reaching points found"
                AddErrCode(IIf(Me.IsTopMark, MarkRoundingErrorEnum.ReachingBefore, MarkRoundingErrorEnum.ReachingAfter))
            End If
            ' The same test is applied to the after-window; for a top mark it adds ReachingAfter.
            If jBroadReaching / iExitManeuver >= 0.5 Then
                IsValid = False : ErrMsg = "Not a " & IIf(Me.IsTopMark, "Bottom", "Top") & " mark rounding: not enough reaching points found"
                AddErrCode(IIf(Not Me.IsTopMark, MarkRoundingErrorEnum.ReachingBefore, MarkRoundingErrorEnum.ReachingAfter))
            End If

            ' Each variable gets three averagers whose kind follows its declared type: Angle360,
            ' Angle180 or numeric.
            dcAvgBefore = New Dictionary(Of String, JalneRel.clAverage)
            dcAvgDuring = New Dictionary(Of String, JalneRel.clAverage)
            dcAvgAfter = New Dictionary(Of String, JalneRel.clAverage)
            For Each varname As String In dcPerfVars.Keys
                Dim AvgType_ As JalneRel.VariableTypeEnum
                Select Case dcPerfVars.Item(varname).VariableType
                    Case PerfVarTypeEnum.Angle360 : AvgType_ = JalneRel.VariableTypeEnum.Angle360
                    Case PerfVarTypeEnum.Angle180 : AvgType_ = JalneRel.VariableTypeEnum.Angle180
                    Case Else : AvgType_ = JalneRel.VariableTypeEnum.Numeric
                End Select
                Dim a As New JalneRel.clAverage(AvgType_)
                dcAvgBefore.Add(varname, a)
                a = New JalneRel.clAverage(AvgType_)
                dcAvgDuring.Add(varname, a)
                a = New JalneRel.clAverage(AvgType_)
                dcAvgAfter.Add(varname, a)
            Next

            dcValuesBefore = New Dictionary(Of String, Double)
            dcValuesAfter = New Dictionary(Of String, Double)

            For Each varname As String In dcPerfVars.Keys
                ' Text variables are not averaged. The raw values at the first point of the
                ' before-window and of the after-window are stored instead.
                If dcPerfVars.Item(varname).IsTextValue Then
                    dcValuesBefore.Add(varname, PTS.Value(iBefore0, varname))
                    dcValuesAfter.Add(varname, PTS.Value(iAfter0, varname))
                Else
                    Dim d As Double
                    For i = iBefore0 To iBefore1
                        d = PTS.Value(i, varname)
                        ' NaN samples are skipped, so a window averages only its valid samples.
                        If Not Double.IsNaN(d) Then AvgBefore(varname).AddValue(d)
                    Next
                    ' A tracked numeric variable with no valid sample in the before-window rejects
                    ' the whole rounding. The same rule applies to the after-window, but not to
                    ' the during span.
                    If AvgBefore(varname).NumPoints = 0 Then
                        IsValid = False : ErrMsg = "Not enough datapoints before the mark rounding to calculate " & varname & "."
                        AddErrCode(MarkRoundingErrorEnum.NotEnoughPointsBefore)
                        Return False
                    End If
                    For i = iDuring0 To iDuring1
                        d = PTS.Value(i, varname)
                        If Not Double.IsNaN(d) Then AvgDuring(varname).AddValue(d)
                    Next
                    For i = iAfter0 To iAfter1
                        d = PTS.Value(i, varname)
                        If Not Double.IsNaN(d) Then AvgAfter(varname).AddValue(d)
                    Next
                    If AvgAfter(varname).NumPoints = 0 Then
                        IsValid = False : ErrMsg = "Not enough datapoints after the mark rounding to calculate " & varname & "."
                        AddErrCode(MarkRoundingErrorEnum.NotEnoughPointsAfter)
                        Return False
                    End If
                    ' Stored averages are rounded to the variable's Decimals setting.
                    Dim r As Integer = dcPerfVars.Item(varname).Decimals
                    dcValuesBefore.Add(varname, JalneRel.Misc.MathRound(dcAvgBefore.Item(varname).GetAverage, r))
                    dcValuesAfter.Add(varname, JalneRel.Misc.MathRound(dcAvgAfter.Item(varname).GetAverage, r))
                End If
            Next

            'calculations
            TackBefore = IIf(ValueBefore("Heading TM") < 0, TackEnum.Port, TackEnum.Stbd)
            ' A negative averaged "Heading TM" means port tack; zero or positive means starboard.
            ' This applies both before and after the rounding.
            TackAfter = IIf(ValueAfter("Heading TM") < 0, TackEnum.Port, TackEnum.Stbd)
            ' The mark type is re-decided from the averaged before-window "Heading TM", replacing
            ' the first-point TWA guess. Everything below uses this value.
            Me.IsTopMark = Math.Abs(ValueBefore("Heading TM")) < 90 'recheck topmark to get official flag
            ' Sails are copied from the first point of the span and the last point of the
            ' after-window.
            SailsUpBefore = PTS.SailsUp(iBefore0).Copy
            SailsUpAfter = PTS.SailsUp(iAfter1).Copy

            'do some checks to determine roundtype (should be done for all rounding types)
            If Me.IsTopMark Then 'needs to reflect common sense; assume topmark and Tack before mark is Port
                ' Rounding type mapping: a top mark approached on port with no tack or jibe in the
                ' span is a Stbd rounding, and with one it is Port. A bottom mark approached on
                ' port with no manoeuvre is Port, and with one it is Stbd. Starboard approaches
                ' give the mirror results.
                If TackBefore = TackEnum.Port Then
                    RoundingType = IIf(Not (HasTack Or HasJibe), TackEnum.Stbd, TackEnum.Port)
                Else
                    RoundingType = IIf(Not (HasTack Or HasJibe), TackEnum.Port, TackEnum.Stbd)
                End If
            Else 'needs to reflect common sense; assume bottom mark and Tack before mark is port
                If TackBefore = TackEnum.Port Then
                    RoundingType = IIf(Not (HasTack Or HasJibe), TackEnum.Port, TackEnum.Stbd)
                Else
                    RoundingType = IIf(Not (HasTack Or HasJibe), TackEnum.Stbd, TackEnum.Port)
                End If
            End If


            ' Reaching flags added above keep ErrCode from becoming Valid, even though no return
            ' happened.
            If ErrCode = MarkRoundingErrorEnum.NotDefined Then ErrCode = MarkRoundingErrorEnum.Valid 'if we got there: mark rounding is valid
            ' Example: TWS of 12.34 before and 13.0 after averages to 12.67, which rounds to 12.7
            ' before binning.
            AvgBeforeAfterTWS = Misc.MathRound((ValueBefore("TWS") + ValueAfter("TWS")) / 2, 1)
            TWS_Bin = GetBin(AvgBeforeAfterTWS, arrTWSBins, GetTWSBinBounds(arrTWSBins))
            ' The before and after TWDgeo values are combined with Angles.Angle360Avg rather than
            ' an arithmetic mean.
            AvgBeforeAfterTWD = Misc.MathRound(Angles.Angle360Avg(ValueBefore(PerfVarRawEnum.TWDgeo), ValueAfter(PerfVarRawEnum.TWDgeo)), 1)

            ' For a top mark, a TWS of 12.3 before and 13.1 after gives +0.8; the same numbers at
            ' a bottom mark give −0.8. Each side is rounded to one decimal before subtracting.
            DeltaTWS = IIf(Me.IsTopMark, 1, -1) * (Misc.MathRound(ValueAfter("TWS"), 1) - Misc.MathRound(ValueBefore("TWS"), 1))
            ' The wind direction change uses Angles.Angle360Diff from before to after, with the
            ' same mark-type sign flip and one-decimal rounding.
            DeltaTWD = Misc.MathRound(IIf(Me.IsTopMark, 1, -1) * Angles.Angle360Diff(ValueBefore("TWD"), ValueAfter("TWD")), 1)

            ' ValueBefore returns NaN for untracked variables, so a rounding is also rejected when
            ' this variable is not in the tracked set.
            If Double.IsNaN(ValueBefore("Value at End Exit Maneuver")) Then
                IsValid = False : ErrMsg = "Not enough datapoints to calculate value at end of exit maneuver."
                AddErrCode(MarkRoundingErrorEnum.NotEnoughPointsDuring)
                Return False
            End If

            ' Speed checks are skipped when the percentage is NaN. With the default 60, a before
            ' value of 55 adds TooSlowBefore and returns False; the message shows the threshold.
            If Not Double.IsNaN(ValueBefore("Percentage Of Target VMG")) Then
                If ValueBefore("Percentage Of Target VMG") < minBspTrgPctg Then
                    IsValid = False : ErrMsg = String.Format("Entry speed was too slow ({0}%).", minBspTrgPctg)
                    AddErrCode(MarkRoundingErrorEnum.TooSlowBefore)
                    Return False
                End If
            End If
            If Not Double.IsNaN(ValueAfter("Percentage Of Target VMG")) Then
                If ValueAfter("Percentage Of Target VMG") < minBspTrgPctg Then
                    IsValid = False : ErrMsg = String.Format("Exit speed was too slow ({0}%).", minBspTrgPctg)
                    AddErrCode(MarkRoundingErrorEnum.TooSlowAfter)
                    Return False
                End If
            End If

            'additional calculations that don't produce valid/invalid mark roundings
            Rotation_Calculations(PTS)

            ' Each minimum has its own Try. If a variable is untracked, its averager lookup
            ' returns Nothing and the member access throws, so that minimum falls back to 0
            ' without affecting the others.
            Try
                BSP_Min = Math.Min(AvgBefore(PerfVarRawEnum.BSP).GetMin,
                                   Math.Min(AvgDuring(PerfVarRawEnum.BSP).GetMin,
                                            AvgAfter(PerfVarRawEnum.BSP).GetMin))
            Catch ex As Exception
                BSP_Min = 0
            End Try
            Try
                SOG_Min = Math.Min(AvgBefore(PerfVarRawEnum.SOG).GetMin,
                                   Math.Min(AvgDuring(PerfVarRawEnum.SOG).GetMin,
                                            AvgAfter(PerfVarRawEnum.SOG).GetMin))
            Catch ex As Exception
                SOG_Min = 0
            End Try
            Try
                ' For bottom marks the maximum of this variable over the three windows is stored
                ' instead of the minimum.
                If Me.IsTopMark Then
                    VMG_Min = Math.Min(AvgBefore("Value at End Exit Maneuver").GetMin,
                                       Math.Min(AvgDuring("Value at End Exit Maneuver").GetMin,
                                                AvgAfter("Value at End Exit Maneuver").GetMin))
                Else
                    VMG_Min = Math.Max(AvgBefore("Value at End Exit Maneuver").GetMax,
                                       Math.Max(AvgDuring("Value at End Exit Maneuver").GetMax,
                                                AvgAfter("Value at End Exit Maneuver").GetMax))
                End If
            Catch ex As Exception
                VMG_Min = 0
            End Try

            ' Reached only when no rejecting check returned earlier.
            bComputationsOk = True
            Return True

        Catch ex As Exception
            ' Any unexpected exception marks the rounding invalid with the exception text. No
            ' error flag is added in this case.
            IsValid = False : ErrMsg = ex.Message
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Finds the turning phase around the rounding from the heading rate and fills the rotation and
    ''' rudder fields. It returns "" on success or a message naming the step that failed, leaving
    ''' the fields at their reset values. It rewrites Pts.Rotation over the span from iBefore0 to
    ''' iAfter1, so that span must be set first.
    ''' </summary>
    Public Function Rotation_Calculations(ByRef Pts As clDataPoints) As String
        Dim avgR_TWAPre As New JalneRel.clAverage(JalneRel.VariableTypeEnum.Numeric)
        Dim avgRudPre As New JalneRel.clAverage(JalneRel.VariableTypeEnum.Numeric)
        ' Every output is reset first, so a failed call never leaves figures from a previous run.
        TimeStartRotation = Integer.MinValue : TimeEndRotation = Integer.MinValue
        Rotation_Max = Double.NaN : TimeRotation_Max = Integer.MinValue
        TWAEndOfRotation = Double.NaN
        Rudder_Max = Double.NaN : TimeRudder_Max = Integer.MinValue

        ' The rounding point must match a data timestamp exactly; otherwise nothing is computed.
        Dim iMR As Integer = Pts.GetPtIndexFromDateTime(DateTime) 'index of the mark rounding
        If iMR < 0 Then Return "Not a mark rounding."

        Dim ip2 As Integer

        For i = iBefore0 To iAfter1
            Try
                ' The turn rate uses a centred difference over two samples on each side: the
                ' Angle360Diff of the headings divided by the seconds between those samples. Any
                ' exception stores NaN for that point.
                Pts.Rotation(i) = ((Angles.Angle360Diff(Pts.Value(i - 2, "Heading"), Pts.Value(i + 2, "Heading"))) / DateDiff(DateInterval.Second, Pts.DateTime(i - 2), Pts.DateTime(i + 2)))
            Catch
                Pts.Rotation(i) = Double.NaN
            End Try
        Next
        Dim bStartRotFound As Boolean = False
        ' Scans back from the rounding to the nearest point turning slower than 1 in absolute
        ' value. The rotation starts at the point after it. For example, rates of 0.4, 1.5, 3.0 at
        ' iMR−2, iMR−1, iMR give a start at iMR−1. NaN rates never satisfy the test, so they are
        ' passed over.
        For i = iMR To 2 Step -1
            If Math.Abs(Pts.Rotation(i)) < 1 Then ip2 = i + 1 : bStartRotFound = True : Exit For
        Next
        If Not bStartRotFound Then Return "Start of rotation not found"
        ' DateDiff counts from DateTime to the start point, so a start before the rounding yields
        ' a negative number of seconds.
        TimeStartRotation = DateDiff(DateInterval.Second, DateTime, Pts.DateTime(ip2))

        Dim bEndRotFound As Boolean = False, ip3 As Integer
        ' The end is the last point before the first sign change or zero in rotation, scanning
        ' from the start of rotation. NaN products never match.
        For i As Integer = ip2 + 1 To iAfter1
            ' The product is zero or negative exactly when the rate reaches zero or changes sign
            ' between neighbours.
            If Pts.Rotation(i - 1) * Pts.Rotation(i) <= 0 Then bEndRotFound = True : ip3 = i - 1 : Exit For
        Next
        If Not bEndRotFound Then Return "End of rotation not found"
        ' Guards the case where the end search produced an index before the start.
        If ip2 > ip3 Then Return "Start of rotation is after end of rotation!"
        TimeEndRotation = DateDiff(DateInterval.Second, DateTime, Pts.DateTime(ip3))

        ' The sentinels are below any absolute value, so the first real sample always replaces
        ' them. NaN comparisons are false, so NaN samples never become the maximum.
        Dim rudtemp As Double = -10000, rottemp As Double = -10000
        Dim id_rudmax, id_Rotmax As Integer
        For i = ip2 To ip3
            avgR_TWAPre.AddValue(Pts.Rotation(i))
            If rottemp < Math.Abs(Pts.Rotation(i)) Then rottemp = Math.Abs(Pts.Rotation(i)) : id_Rotmax = i
            avgRudPre.AddValue(Pts.Value(i, "Rudder"))
            If rudtemp < Math.Abs(Pts.Value(i, "Rudder")) Then rudtemp = Math.Abs(Pts.Value(i, "Rudder")) : id_rudmax = i
        Next

        ' If every sample in the span was NaN the sentinel survives, and the time stays at
        ' Integer.MinValue.
        If rudtemp > -1000 Then TimeRudder_Max = DateDiff(DateInterval.Second, DateTime, Pts.DateTime(id_rudmax))
        If rottemp > -1000 Then TimeRotation_Max = DateDiff(DateInterval.Second, DateTime, Pts.DateTime(id_Rotmax))

        Dim Rud_TWAMin = avgRudPre.GetMin
        Dim Rud_TWAMax = avgRudPre.GetMax

        ' Keeps whichever extreme has the larger magnitude, with its sign. For example, a minimum
        ' of −12 and a maximum of 8 give −12.
        Rudder_Max = CType(IIf(Math.Abs(Rud_TWAMin) < Math.Abs(Rud_TWAMax), Rud_TWAMax, Rud_TWAMin), Double)

        ' TWA is taken at the last point of the rotation span, as a magnitude.
        TWAEndOfRotation = Math.Abs(Pts.TWA(ip3))

        Dim ROT_TWAMin = avgR_TWAPre.GetMin
        Dim ROT_TWAMax = avgR_TWAPre.GetMax

        ' Same signed-extreme rule as for the rudder, applied to the rotation rates averaged over
        ' the span.
        Rotation_Max = CType(IIf(Math.Abs(ROT_TWAMin) < Math.Abs(ROT_TWAMax), ROT_TWAMax, ROT_TWAMin), Double)
        Return ""
    End Function
    ''' <summary>
    ''' Adds before and after averages for extra numeric variables, using the windows DoCalculations
    ''' found. It needs the index fields and the value dictionaries to exist. Results are rounded to
    ''' one more decimal than the variable's own setting and replace any earlier entry under the
    ''' same name.
    ''' </summary>
    Public Sub CalculateExtraMRCalibVars(ByVal vars As List(Of String),
                                     ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable),
                                     ByVal PTS As clDataPoints)
        If IsNothing(vars) Then Exit Sub
        If vars.Count = 0 Then Exit Sub
        ' Any exception ends the whole pass silently. Variables processed before the failure keep
        ' their stored values.
        Try
            If iBefore0 = -1 Or iBefore1 = -1 Then Exit Sub
            If iAfter0 = -1 Or iAfter1 = -1 Then Exit Sub
            Dim AvgBefore_ As JalneRel.clAverage
            For i = 0 To vars.Count - 1
                If dcPerfVars_.ContainsKey(vars(i)) Then
                    Dim cal As clPerfVariable = dcPerfVars_.Item(vars(i))
                    ' Registering the variable makes HasVariable and VariableList report it
                    ' afterwards.
                    If Not dcPerfVars.ContainsKey(vars(i)) Then dcPerfVars.Add(cal.Name, cal)
                    ' Text or non-numeric variables are registered but not averaged.
                    If cal.IsTextValue() Or Not cal.IsNumeric Then Continue For
                    'get average before mark rounding
                    Select Case cal.VariableType
                        Case PerfVarTypeEnum.Angle360
                            AvgBefore_ = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle360)
                        Case PerfVarTypeEnum.Angle180
                            AvgBefore_ = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle180)
                        Case Else
                            AvgBefore_ = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Numeric)
                    End Select
                    ' The averager's kind follows the variable type. The before-window runs from
                    ' iBefore0 to iBefore1 inclusive.
                    For j = iBefore0 To iBefore1
                        AvgBefore_.AddValue(PTS.Value(j, cal.Name))
                    Next
                    Dim Val0 = MathRound(AvgBefore_.GetAverage, cal.Decimals + 1)
                    ' Removing first lets a rerun overwrite a value without a duplicate-key error.
                    If dcValuesBefore.ContainsKey(cal.Name) Then dcValuesBefore.Remove(cal.Name)
                    dcValuesBefore.Add(cal.Name, Val0)
                    'get average at end of exit maneuver
                    AvgBefore_.Reset()
                    For j = iAfter0 To iAfter1
                        AvgBefore_.AddValue(PTS.Value(j, cal.Name))
                    Next
                    Dim Val1 = MathRound(AvgBefore_.GetAverage, cal.Decimals + 1)
                    If dcValuesAfter.ContainsKey(cal.Name) Then dcValuesAfter.Remove(cal.Name)
                    dcValuesAfter.Add(cal.Name, Val1)
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>try to auto-detect the wands, if set to to so in the options</summary>
    ''' <param name="pts_"></param>
    ''' <param name="opt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AutoDetectWands(ByVal pts_ As clDataPoints, ByVal opt As clMnvAutoWandOptions) As clResult
        ' Searches for quiet stretches (wands) next to the rounding, one AvgTime long, where each
        ' enabled variable varies within its limit. The first acceptable stretch walking back from
        ' the rounding becomes the before-window. The first walking forward becomes the
        ' after-window. Both update the index fields, window lengths and boundaries, and the
        ' result is True only when both sides are found.
        Dim ret As New clResult
        Try
            ' A missing options object is replaced by a default one, which must still have
            ' auto-detection enabled.
            If IsNothing(opt) Then opt = New clMnvAutoWandOptions

            If Not opt.HasAutoDetectWand Then
                ret.result = False : ret.message = "Auto-Detect Wand option must be activated for AutoDetectWand to work."
                Return ret
            End If

            ' The rounding index is resolved once by exact timestamp and cached in iRounding.
            If iRounding < 0 Then
                iRounding = pts_.GetPtIndexFromDateTime(DateTime)
                If iRounding < 0 Then Throw New Exception("Mark rounding not found in this boatday.")
            End If
            ' A top mark is approached upwind and left downwind, so before-side limits use the Up
            ' settings and after-side limits the Dn settings; a bottom mark uses the reverse.
            Dim MaxSecondBefore As Integer = IIf(IsTopMark, opt.MaxAutoDetectTimeSec_Up, opt.MaxAutoDetectTimeSec_Dn)
            Dim MaxSecondAfter As Integer = IIf(IsTopMark, opt.MaxAutoDetectTimeSec_Dn, opt.MaxAutoDetectTimeSec_Up)

            Dim WandsFound As Boolean = False

            Dim idBefore As Integer, idAfter As Integer 'index before and after the mr where the wand was found

            Dim bspLimit As Double = IIf(IsTopMark, opt.BSPVariation_Up, opt.BSPVariation_Dn)
            Dim hdgLimit As Double = IIf(IsTopMark, opt.HDGVariation_Up, opt.HDGVariation_Dn)
            Dim twaLimit As Double = IIf(IsTopMark, opt.TWAVariation_Up, opt.TWAVariation_Dn)
            Dim vmgPctgLimit As Double = IIf(IsTopMark, opt.VmgPctgVariation_Up, opt.VmgPctgVariation_Dn)

            Dim bspVarFound As Double, hdgVarFound As Double, twaVarFound As Double, vmgPctgVarFound As Double

            Dim bspNbPtsBad As Integer = 0, hdgNbPtsBad As Integer = 0, twaNbPtsBad As Integer = 0, vmgPctgNbPtsBad As Integer = 0

            WandsFound = False

            'search before the mark rounding
            idBefore = pts_.GetClosestPointIndexBefore(DateTime.AddSeconds(-AvgTime))
            ' Each pass moves the candidate start one point earlier. The search stops when the
            ' start lies more than MaxSecondBefore seconds before the rounding or when the index
            ' falls below zero.
            While idBefore >= 0 AndAlso DateDiff(DateInterval.Second, pts_.DateTime(idBefore), DateTime) <= MaxSecondBefore
                ' The candidate end is the index GetClosestPointIndexBefore returns for start plus
                ' AvgTime. A result of -1 skips this start.
                idAfter = pts_.GetClosestPointIndexBefore(pts_.DateTime(idBefore).AddSeconds(AvgTime))
                If idAfter <> -1 Then
                    ' A tack, jibe or mark point at the candidate start ends the whole search with
                    ' failure. The largest spreads seen so far are appended to the message.
                    If pts_.DatapointType(idBefore) = DatapointTypeEnum.Tack Or
                       pts_.DatapointType(idBefore) = DatapointTypeEnum.Jibe Or
                       pts_.DatapointType(idBefore) = DatapointTypeEnum.BotMark Or
                       pts_.DatapointType(idBefore) = DatapointTypeEnum.TopMark Then
                        ret.result = False
                        If pts_.DatapointType(idBefore) = DatapointTypeEnum.Tack Or
                           pts_.DatapointType(idBefore) = DatapointTypeEnum.Jibe Then
                            ret.message = "Jibe detected: no wands can be detected before"
                        Else
                            ret.message = "Mark rouding detected: no wands can be detected before"
                        End If
                        If opt.LimitVariation_BSP Then ret.message &= vbCrLf & String.Format("BSP variation found: {0}", Math.Round(bspVarFound, 2))
                        If opt.LimitVariation_HDG Then ret.message &= vbCrLf & String.Format("HDG variation found: {0}", Math.Round(hdgVarFound, 2))
                        If opt.LimitVariation_TWA Then ret.message &= vbCrLf & String.Format("TWA variation found: {0}", Math.Round(twaVarFound, 2))
                        If opt.LimitVariation_VmgPctg Then ret.message &= vbCrLf & String.Format("VMG % variation found: {0}", Math.Round(vmgPctgVarFound, 2))
                        Return ret
                    End If
                    ' A window is treated as crossing north when it holds headings both below 90
                    ' and above 270. Headings over 220 are then shifted by −360, so 355 and 5
                    ' become −5 and 5, a spread of 10 rather than 350.
                    Dim isCrossingNorth As Boolean = False
                    If opt.LimitVariation_HDG Then
                        Dim hdgCont As Integer = 0, hdgDisc As Integer = 0
                        For i As Integer = idBefore To idAfter
                            If Not pts_.IsNan(i, "Heading") Then
                                If pts_.Value(i, "Heading") < 90 Then hdgCont += 1
                                If pts_.Value(i, "Heading") > 270 Then hdgDisc += 1
                            End If
                        Next
                        If hdgCont > 0 And hdgDisc > 0 Then isCrossingNorth = True
                    End If

                    ' Minima and maxima are seeded from the window's first point and widened over
                    ' the whole window.
                    Dim hdgMin As Double = pts_.Value(idBefore, "Heading")
                    If hdgMin > 220 And isCrossingNorth Then hdgMin -= 360 'handle case where wind shift happens when we cross north on 360<>0
                    Dim hdgMax As Double = hdgMin
                    Dim TwaMin As Double = pts_.Value(idBefore, PerfVarRawEnum.TWA)
                    Dim TwaMax As Double = TwaMin
                    Dim BspMin As Double = pts_.Value(idBefore, PerfVarRawEnum.BSP)
                    Dim BspMax As Double = BspMin
                    Dim VmgPctgMin As Double = pts_.Value(idBefore, PerfVarRawEnum.PctgTargVMG)
                    Dim VmgPctgMax As Double = VmgPctgMin

                    Dim t As Double

                    For i As Integer = idBefore To idAfter
                        If opt.LimitVariation_HDG Then
                            If Not pts_.IsNan(i, "Heading") Then
                                t = pts_.Value(i, "Heading")
                                If t > 220 And isCrossingNorth Then t -= 360
                                If t < hdgMin Then hdgMin = t
                                If t > hdgMax Then hdgMax = t
                            End If
                        End If
                        If opt.LimitVariation_BSP Then
                            If Not pts_.IsNan(i, PerfVarRawEnum.BSP) Then
                                If pts_.Value(i, PerfVarRawEnum.BSP) < BspMin Then BspMin = pts_.Value(i, PerfVarRawEnum.BSP)
                                If pts_.Value(i, PerfVarRawEnum.BSP) > BspMax Then BspMax = pts_.Value(i, PerfVarRawEnum.BSP)
                            End If
                        End If
                        If opt.LimitVariation_TWA Then
                            If Not pts_.IsNan(i, PerfVarRawEnum.TWA) Then
                                If pts_.Value(i, PerfVarRawEnum.TWA) < TwaMin Then TwaMin = pts_.Value(i, PerfVarRawEnum.TWA)
                                If pts_.Value(i, PerfVarRawEnum.TWA) > TwaMax Then TwaMax = pts_.Value(i, PerfVarRawEnum.TWA)
                            End If
                        End If
                        If opt.LimitVariation_VmgPctg Then
                            If Not pts_.IsNan(i, PerfVarRawEnum.PctgTargVMG) Then
                                If pts_.Value(i, PerfVarRawEnum.PctgTargVMG) < VmgPctgMin Then VmgPctgMin = pts_.Value(i, PerfVarRawEnum.PctgTargVMG)
                                If pts_.Value(i, PerfVarRawEnum.PctgTargVMG) > VmgPctgMax Then VmgPctgMax = pts_.Value(i, PerfVarRawEnum.PctgTargVMG)
                            End If
                        End If
                    Next

                    ' A window is accepted only if every enabled spread is within its limit. Each
                    ' failing variable increments its own counter, and the largest spread per
                    ' variable is kept for messages.
                    WandsFound = True
                    If opt.LimitVariation_BSP Then
                        bspVarFound = Math.Max(bspVarFound, BspMax - BspMin)
                        If BspMax - BspMin > bspLimit Then bspNbPtsBad += 1 : WandsFound = False
                    End If
                    If opt.LimitVariation_HDG Then
                        hdgVarFound = Math.Max(hdgVarFound, hdgMax - hdgMin)
                        If hdgMax - hdgMin > hdgLimit Then hdgNbPtsBad += 1 : WandsFound = False
                    End If
                    If opt.LimitVariation_TWA Then
                        twaVarFound = Math.Max(twaVarFound, TwaMax - TwaMin)
                        If TwaMax - TwaMin > twaLimit Then twaNbPtsBad += 1 : WandsFound = False
                    End If
                    If opt.LimitVariation_VmgPctg Then
                        vmgPctgVarFound = Math.Max(vmgPctgVarFound, VmgPctgMax - VmgPctgMin)
                        If VmgPctgMax - VmgPctgMin > vmgPctgLimit Then vmgPctgNbPtsBad += 1 : WandsFound = False
                    End If
                    If WandsFound Then
                        ' The accepted window becomes the before-window. TimeBeforeSeconds then
                        ' measures from the window end to the rounding point, in whole seconds.
                        iBefore0 = idBefore : iBefore1 = idAfter
                        TimeBeforeSeconds = DateDiff(DateInterval.Second, pts_.DateTime(iBefore1), pts_.DateTime(iRounding))
                        mDateTimeBefore = pts_.DateTime(iBefore1)
                        Exit While
                    End If
                End If
                idBefore -= 1
            End While
            ' The failure message names the variable with the most rejected windows, with ties
            ' resolved in the order BSP, HDG, TWA, VMG%.
            If Not WandsFound Then
                ret.message = String.Format("No valid wand found within {0} seconds before the mark rounding.", MaxSecondBefore) & vbCrLf
                If opt.LimitVariation_BSP And bspNbPtsBad >= hdgNbPtsBad And bspNbPtsBad >= twaNbPtsBad And bspNbPtsBad >= vmgPctgNbPtsBad Then
                    ret.message &= String.Format("BSP variation found: {0}, (max allowed: {1})", Math.Round(bspVarFound, 2), bspLimit)
                ElseIf opt.LimitVariation_HDG And hdgNbPtsBad >= bspNbPtsBad And hdgNbPtsBad >= twaNbPtsBad And hdgNbPtsBad >= vmgPctgNbPtsBad Then
                    ret.message &= String.Format("HDG variation found: {0}, (max allowed: {1})", Math.Round(hdgVarFound, 2), hdgLimit)
                ElseIf opt.LimitVariation_TWA And twaNbPtsBad >= bspNbPtsBad And twaNbPtsBad >= hdgNbPtsBad And twaNbPtsBad >= vmgPctgNbPtsBad Then
                    ret.message &= String.Format("TWA variation found: {0}, (max allowed: {1})", Math.Round(twaVarFound, 2), twaLimit)
                ElseIf opt.LimitVariation_VmgPctg Then
                    ret.message &= String.Format("VMG % variation found: {0}, (max allowed: {1})", Math.Round(vmgPctgVarFound, 2), vmgPctgLimit)
                Else
                    ret.message &= "No out-of-point-of-sail variation found"
                End If
                Return ret
            End If

            ' After-side limits swap Up and Dn relative to the before-side search.
            bspLimit = IIf(IsTopMark, opt.BSPVariation_Dn, opt.BSPVariation_Up)
            hdgLimit = IIf(IsTopMark, opt.HDGVariation_Dn, opt.HDGVariation_Up)
            twaLimit = IIf(IsTopMark, opt.TWAVariation_Dn, opt.TWAVariation_Up)
            vmgPctgLimit = IIf(IsTopMark, opt.VmgPctgVariation_Dn, opt.VmgPctgVariation_Up)

            Dim bspVarFoundAfter As Double, hdgVarFoundAfter As Double, twaVarFoundAfter As Double, vmgPctgVarFoundAfter As Double

            ' Counters and the found flag are reset, so the after search is judged on its own
            ' windows.
            bspNbPtsBad = 0 : hdgNbPtsBad = 0 : twaNbPtsBad = 0 : vmgPctgNbPtsBad = 0
            WandsFound = False

            'search after the mark rounding
            Dim idAfter2 As Integer
            ' The forward search starts at the rounding point itself and moves one point per pass.
            Dim indexAt As Integer = iRounding
            While indexAt < pts_.NumDataPoints AndAlso DateDiff(DateInterval.Second, DateTime, pts_.DateTime(idAfter2)) <= MaxSecondAfter
                ' The window end is found the same way as before the rounding; -1 ends the search.
                idAfter2 = pts_.GetClosestPointIndexBefore(pts_.DateTime(indexAt).AddSeconds(AvgTime))
                If idAfter2 = -1 Then Exit While
                If pts_.DatapointType(idAfter2) = DatapointTypeEnum.Tack Or
                   pts_.DatapointType(idAfter2) = DatapointTypeEnum.Jibe Or
                   pts_.DatapointType(idAfter2) = DatapointTypeEnum.BotMark Or
                   pts_.DatapointType(idAfter2) = DatapointTypeEnum.TopMark Then
                    ret.result = False
                    If pts_.DatapointType(idAfter2) = DatapointTypeEnum.Tack Or
                       pts_.DatapointType(idAfter2) = DatapointTypeEnum.Jibe Then
                        ret.message = "Jibe detected: no wands can be detected before"
                    Else
                        ret.message = "Mark rouding detected: no wands can be detected before"
                    End If
                    If opt.LimitVariation_BSP Then ret.message &= vbCrLf & String.Format("BSP variation found: {0}", Math.Round(bspVarFoundAfter, 2))
                    If opt.LimitVariation_HDG Then ret.message &= vbCrLf & String.Format("HDG variation found: {0}", Math.Round(hdgVarFoundAfter, 2))
                    If opt.LimitVariation_TWA Then ret.message &= vbCrLf & String.Format("TWA variation found: {0}", Math.Round(twaVarFoundAfter, 2))
                    If opt.LimitVariation_VmgPctg Then ret.message &= vbCrLf & String.Format("VMG % variation found: {0}", Math.Round(vmgPctgVarFoundAfter, 2))
                    Return ret
                End If
                Dim isCrossingNorth As Boolean = False
                If opt.LimitVariation_HDG Then
                    Dim hdgCont As Integer = 0, hdgDisc As Integer = 0
                    For i As Integer = indexAt To idAfter2
                        If Not pts_.IsNan(i, "Heading") Then
                            If pts_.Value(i, "Heading") < 90 Then hdgCont += 1
                            If pts_.Value(i, "Heading") > 270 Then hdgDisc += 1
                        End If
                    Next
                    If hdgCont > 0 And hdgDisc > 0 Then isCrossingNorth = True
                End If

                Dim hdgMin As Double = pts_.Value(indexAt, "Heading")
                If hdgMin > 220 And isCrossingNorth Then hdgMin -= 360 'handle case where wind shift happens when we cross north on 360<>0
                Dim hdgMax As Double = hdgMin
                Dim TwaMin As Double = pts_.Value(indexAt, PerfVarRawEnum.TWA)
                Dim TwaMax As Double = TwaMin
                Dim BspMin As Double = pts_.Value(indexAt, PerfVarRawEnum.BSP)
                Dim BspMax As Double = BspMin
                Dim vmgPctgMin As Double = pts_.Value(indexAt, PerfVarRawEnum.PctgTargVMG)
                Dim vmgPctgMax As Double = vmgPctgMin
                Dim t As Double
                For i As Integer = indexAt To idAfter2
                    If opt.LimitVariation_HDG Then
                        If Not pts_.IsNan(i, "Heading") Then
                            t = pts_.Value(i, "Heading")
                            If t > 220 And isCrossingNorth Then t -= 360
                            If t < hdgMin Then hdgMin = t
                            If t > hdgMax Then hdgMax = t
                        End If
                    End If
                    If opt.LimitVariation_BSP Then
                        If Not pts_.IsNan(i, PerfVarRawEnum.BSP) Then
                            If pts_.Value(i, PerfVarRawEnum.BSP) < BspMin Then BspMin = pts_.Value(i, PerfVarRawEnum.BSP)
                            If pts_.Value(i, PerfVarRawEnum.BSP) > BspMax Then BspMax = pts_.Value(i, PerfVarRawEnum.BSP)
                        End If
                    End If
                    If opt.LimitVariation_TWA Then
                        If Not pts_.IsNan(i, PerfVarRawEnum.TWA) Then
                            If pts_.Value(i, PerfVarRawEnum.TWA) < TwaMin Then TwaMin = pts_.Value(i, PerfVarRawEnum.TWA)
                            If pts_.Value(i, PerfVarRawEnum.TWA) > TwaMax Then TwaMax = pts_.Value(i, PerfVarRawEnum.TWA)
                        End If
                    End If
                    If opt.LimitVariation_VmgPctg Then
                        If Not pts_.IsNan(i, PerfVarRawEnum.PctgTargVMG) Then
                            If pts_.Value(i, PerfVarRawEnum.PctgTargVMG) < vmgPctgMin Then vmgPctgMin = pts_.Value(i, PerfVarRawEnum.PctgTargVMG)
                            If pts_.Value(i, PerfVarRawEnum.PctgTargVMG) > vmgPctgMax Then vmgPctgMax = pts_.Value(i, PerfVarRawEnum.PctgTargVMG)
                        End If
                    End If
                Next
                WandsFound = True
                If opt.LimitVariation_BSP Then
                    bspVarFoundAfter = Math.Max(bspVarFoundAfter, BspMax - BspMin)
                    If BspMax - BspMin > bspLimit Then bspNbPtsBad += 1 : WandsFound = False
                End If
                If opt.LimitVariation_HDG Then
                    hdgVarFoundAfter = Math.Max(hdgVarFoundAfter, hdgMax - hdgMin)
                    If hdgMax - hdgMin > hdgLimit Then hdgNbPtsBad += 1 : WandsFound = False
                End If
                If opt.LimitVariation_TWA Then
                    twaVarFoundAfter = Math.Max(twaVarFoundAfter, TwaMax - TwaMin)
                    If TwaMax - TwaMin > twaLimit Then twaNbPtsBad += 1 : WandsFound = False
                End If
                If opt.LimitVariation_VmgPctg Then
                    vmgPctgVarFoundAfter = Math.Max(vmgPctgVarFoundAfter, vmgPctgMax - vmgPctgMin)
                    If vmgPctgMax - vmgPctgMin > vmgPctgLimit Then vmgPctgNbPtsBad += 1 : WandsFound = False
                End If
                If WandsFound Then
                    ' The accepted window becomes the after-window. TimeAfterSeconds measures from
                    ' the rounding point to the window end.
                    iAfter0 = indexAt : iAfter1 = idAfter2
                    TimeAfterSeconds = DateDiff(DateInterval.Second, pts_.DateTime(iRounding), pts_.DateTime(iAfter1))
                    mDateTimeAfter = pts_.DateTime(iAfter1)
                    Exit While
                End If

                indexAt += 1
            End While
            If Not WandsFound Then
                ret.message = String.Format("No valid wand found within {0} seconds after the mark rounding.", MaxSecondAfter) & vbCrLf
                If opt.LimitVariation_BSP And bspNbPtsBad >= hdgNbPtsBad And bspNbPtsBad >= twaNbPtsBad And bspNbPtsBad >= vmgPctgNbPtsBad Then
                    ret.message &= String.Format("BSP variation found: {0}, (max allowed: {1})", Math.Round(bspVarFoundAfter, 2), bspLimit)
                ElseIf opt.LimitVariation_HDG And hdgNbPtsBad >= bspNbPtsBad And hdgNbPtsBad >= twaNbPtsBad And hdgNbPtsBad >= vmgPctgNbPtsBad Then
                    ret.message &= String.Format("HDG variation found: {0}, (max allowed: {1})", Math.Round(hdgVarFoundAfter, 2), hdgLimit)
                ElseIf opt.LimitVariation_TWA And twaNbPtsBad >= bspNbPtsBad And twaNbPtsBad >= hdgNbPtsBad And twaNbPtsBad >= vmgPctgNbPtsBad Then
                    ret.message &= String.Format("TWA variation found: {0}, (max allowed: {1})", Math.Round(twaVarFoundAfter, 2), twaLimit)
                ElseIf opt.LimitVariation_VmgPctg Then
                    ret.message &= String.Format("VMG % variation found: {0}, (max allowed: {1})", Math.Round(vmgPctgVarFoundAfter, 2), vmgPctgLimit)
                Else
                    ret.message &= "No out-of-point-of-sail variation found"
                End If
                Return ret
            End If

            ' Reached only when both sides found an acceptable window.
            ret.result = True
            Return ret
        Catch ex As Exception
            ' Any exception, including an unresolvable rounding index, is returned as a failed
            ' result carrying the exception text.
            ret.message = ex.Message
            ret.result = False
            Return ret
        End Try

    End Function
#Region "Variables"
    ''' <summary>
    ''' When no calculation has built the dictionary yet, every variable is reported as present.
    ''' </summary>
    Public ReadOnly Property HasVariable(ByVal varname As String) As Boolean
        Get
            If IsNothing(dcPerfVars) Then Return True
            If IsNothing(dcPerfVars) Then Return False
            Return dcPerfVars.ContainsKey(varname)
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when no calculation has run or the variable is not tracked. DoCalculations
    ''' relies on its Try blocks to absorb that case.
    ''' </summary>
    Public ReadOnly Property AvgBefore(ByVal varname As String) As JalneRel.clAverage
        Get
            If IsNothing(dcAvgBefore) Then Return Nothing
            If Not dcAvgBefore.ContainsKey(varname) Then Return Nothing
            Return dcAvgBefore.Item(varname)
        End Get
    End Property
    Public ReadOnly Property AvgDuring(ByVal varname As String) As JalneRel.clAverage
        Get
            If IsNothing(dcAvgDuring) Then Return Nothing
            If Not dcAvgDuring.ContainsKey(varname) Then Return Nothing
            Return dcAvgDuring.Item(varname)
        End Get
    End Property
    Public ReadOnly Property AvgAfter(ByVal varname As String) As JalneRel.clAverage
        Get
            If IsNothing(dcAvgAfter) Then Return Nothing
            If Not dcAvgAfter.ContainsKey(varname) Then Return Nothing
            Return dcAvgAfter.Item(varname)
        End Get
    End Property
    ''' <summary>
    ''' Missing dictionaries or names read as NaN, which the NaN checks in DoCalculations treat as
    ''' absent data. The setter replaces any existing entry and creates the dictionary if needed.
    ''' </summary>
    Public Property ValueBefore(ByVal varname As String) As Double
        Get
            If IsNothing(dcValuesBefore) Then Return Double.NaN
            If Not dcValuesBefore.ContainsKey(varname) Then Return Double.NaN
            Return dcValuesBefore.Item(varname)
        End Get
        Set(ByVal value As Double)
            If IsNothing(dcValuesBefore) Then dcValuesBefore = New Dictionary(Of String, Double)
            If dcValuesBefore.ContainsKey(varname) Then dcValuesBefore.Remove(varname)
            dcValuesBefore.Add(varname, value)
        End Set
    End Property
    Public Property ValueAfter(ByVal varname As String) As Double
        Get
            ' Same NaN-on-missing rule as ValueBefore, applied to the after-window values.
            If IsNothing(dcValuesAfter) Then Return Double.NaN
            If Not dcValuesAfter.ContainsKey(varname) Then Return Double.NaN
            Return dcValuesAfter.Item(varname)
        End Get
        Set(ByVal value As Double)
            If IsNothing(dcValuesAfter) Then dcValuesAfter = New Dictionary(Of String, Double)
            If dcValuesAfter.ContainsKey(varname) Then dcValuesAfter.Remove(varname)
            dcValuesAfter.Add(varname, value)
        End Set
    End Property
#End Region
#Region "Errors"

    ''' <summary>Length of time before the mark rounding to include in averages (seconds)</summary>
    ''' <remarks></remarks>
    Public Property TimeBeforeSeconds() As Integer
        Get
            Return mTimeBeforeSeconds
        End Get
        Set(ByVal value As Integer)
            ' Writes the backing field directly, with no snapping to the sample step.
            ' AutoDetectWands uses it to store the measured distance.
            mTimeBeforeSeconds = value
        End Set
    End Property

    ''' <summary>Length of time after the mark rounding to include in averages (seconds)</summary>
    ''' <remarks></remarks>
    Public Property TimeAfterSeconds() As Integer
        Get
            Return mTimeAfterSeconds
        End Get
        Set(ByVal value As Integer)
            ' Same direct write as TimeBeforeSeconds, used by AutoDetectWands for the after side.
            mTimeAfterSeconds = value
        End Set
    End Property

    ''' <summary>test whether an error code was set</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property HasErrCode(ByVal ec As MarkRoundingErrorEnum) As Boolean
        Get
            ' Tests the flag with a bitwise AND. For example, if flags worth 2 and 8 are set,
            ' ErrCode is 10, and asking for 8 gives 10 And 8 = 8 > 0.
            Return (CType(ec, Integer) And CType(ErrCode, Integer)) > 0
        End Get
    End Property

    ''' <summary>add an error code</summary>
    ''' <param name="ec"></param>
    ''' <remarks></remarks>
    Public Sub AddErrCode(ByVal ec As MarkRoundingErrorEnum)
        ' The guard matters because flags are combined by addition. Adding the same flag twice
        ' would carry into another bit, for example 2 + 2 = 4.
        If HasErrCode(ec) Then Exit Sub
        ErrCode += CType(ec, Integer)
    End Sub

    ''' <summary>remove an error code</summary>
    ''' <param name="ec"></param>
    ''' <remarks></remarks>
    Public Sub RemoveErrCode(ByVal ec As MarkRoundingErrorEnum)
        If Not HasErrCode(ec) Then Exit Sub
        ' Subtraction is applied only when the flag is present, so removing an absent flag cannot
        ' disturb other bits.
        ErrCode -= CType(ec, Integer)
    End Sub

    ''' <summary>displays list of errors in ErrCode</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrCodeToString() As String
        Get
            Dim s As String = ""
            ' With no flags recorded the list is empty. Otherwise every enum value except
            ' NotDefined whose bit is set is listed by name.
            If ErrCode = MarkRoundingErrorEnum.NotDefined Then Return ""
            For Each ec As MarkRoundingErrorEnum In [Enum].GetValues(GetType(MarkRoundingErrorEnum))
                If ec <> MarkRoundingErrorEnum.NotDefined And (HasErrCode(ec)) Then s &= ec.ToString & ", "
            Next
            ' Removes the trailing ", " left after the last name.
            If s.Length > 2 Then s = Mid(s, 1, s.Length - 2)
            Return s
        End Get
    End Property

#End Region


End Class

End Namespace
