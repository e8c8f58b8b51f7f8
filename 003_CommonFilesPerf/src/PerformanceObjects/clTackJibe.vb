' Models one tack or jibe measured from a sampled boat track, and derives statistics for the
' stretches before, during and after it. DoCalculations snaps the manoeuvre time to the sample
' grid and resolves index windows into the caller's clDataPoints. It then averages every relevant
' performance variable over those windows and fills deltas, tack angles and distance and time
' lost, with the turn timing coming from CalculateRotations. The index fields, dcPerfVars and the
' before/after value dictionaries it leaves behind are shared state: CalculateExtraTJCalibVars
' adds further averages into them, and AutoDetectWands moves the before and after windows using
' the time and window length DoCalculations set. Validity is held in two flags plus an error code
' built from bit flags, together with a readable message.
Imports CommonFilesUtil.JalneRel

Imports CommonFilesUtil

Namespace PerformanceObjects

    ''' <summary>
    ''' No constructor is declared: every index field starts at -1, validity for performance starts
    ''' True and for calibration False, so IsValidPerf reads False until something sets
    ''' IsValidCalib.
    ''' </summary>
    Public Class clTackJibe

#Region "Variables and properties"

        Public idBoatDay As Long = 0 '0: not involved in a boatday
        Public DateTime As DateTime 'Time of tack or jibe
        Public BoatName As String
        Public bComputationsOk As Boolean = False 'True if tack or jibe were calculated ok
        Private bValidCalib As Boolean 'True if tack/jibe is usable for calibration
        Private bValidPerf As Boolean = True 'True if tack/jibe is usable for performance
        Public IsTack As Boolean 'True if it is a tack, false if it is a jibe
        Public IsDeleted As Boolean
        ''' <summary>
        ''' Set by DoCalculations from the sign of the averaged TWA in the before window: a negative
        ''' average gives True. It decides which window ValuePort and ValueStbd read and flips the
        ''' sign of the Delta fields.
        ''' </summary>
        Public IsPortToStbd As Boolean
        ''' <summary>
        ''' Not measured from the track: DoCalculations evaluates the upwind TWA target line for a
        ''' tack, or the downwind one for a jibe, at the mean of the before and after TWS.
        ''' </summary>
        Public TJAnglePolar As Double 'TJ Angle = (180-TackAngle)/2. So, this is the angle between the wind direction and the heading (180 degrees for a dead run, less than 90 degrees for upwind). Same angle for HDG, CSE and COG (TWA only for sails up).
        Public TJAngleHDG As Double 'TJ Angle = (180-TackAngle)/2. So, this is the angle between the wind direction and the heading (180 degrees for a dead run, less than 90 degrees for upwind). Same angle for HDG, CSE and COG (TWA only for sails up).
        Public TJAngleCSE As Double 'TJ Angle = (180-TackAngle)/2. So, this is the angle between the wind direction and the heading (180 degrees for a dead run, less than 90 degrees for upwind). Same angle for HDG, CSE and COG (TWA only for sails up).
        Public TJAngleCOG As Double 'TJ Angle = (180-TackAngle)/2. So, this is the angle between the wind direction and the heading (180 degrees for a dead run, less than 90 degrees for upwind). Same angle for HDG, CSE and COG (TWA only for sails up).
        ''' <summary>
        ''' Unlike the heading-based angles, this is the mean of the absolute averaged TWA before
        ''' and after, not half a difference, and it is not mirrored for jibes; it becomes NaN if
        ''' that arithmetic throws.
        ''' </summary>
        Public TJAngleTWA As Double 'TJ Angle = (180-TackAngle)/2. So, this is the angle between the wind direction and the heading (180 degrees for a dead run, less than 90 degrees for upwind). Same angle for HDG, CSE and COG (TWA only for sails up).
        Public SailsUp As clSailsUp = New clSailsUp
        ''' <summary>
        ''' For a tack the range is twice the angle; for a jibe the angle is first mirrored about
        ''' 180. Example: a tack with 40 gives 80; a jibe with 150 gives 2 * (180 - 150) = 60. The
        ''' four properties below apply the same rule to their own angle.
        ''' </summary>
        Public ReadOnly Property TJAngleRangePolar() As Double 'TJ Angle = (180-TackAngle)/2. Tack Angle = 2*TJ Angle. Eg, for a standard skipper, the TJ Angle is about 40 degrees out of 180 degrees.
            Get
                If IsTack Then
                    Return 2 * TJAnglePolar
                Else
                    Return 2 * (180 - TJAnglePolar)
                End If
            End Get
        End Property
        ''' <summary>
        ''' DoCalculations already stores jibe heading angles as 180 minus half the change, so this
        ''' range comes back to the full heading change, to rounding. Example: a jibe turning 40
        ''' degrees stores 160 and returns 2 * (180 - 160) = 40; a tack turning 80 degrees stores 40
        ''' and returns 80.
        ''' </summary>
        Public ReadOnly Property TJAngleRangeHDG() As Double 'TJ Angle = (180-TackAngle)/2. Tack Angle = 2*TJ Angle. Eg, for a standard skipper, the TJ Angle is about 40 degrees out of 180 degrees.
            Get
                If IsTack Then
                    Return 2 * TJAngleHDG
                Else
                    Return 2 * (180 - TJAngleHDG)
                End If
            End Get
        End Property
        Public ReadOnly Property TJAngleRangeCSE() As Double 'TJ Angle = (180-TackAngle)/2. Tack Angle = 2*TJ Angle. Eg, for a standard skipper, the TJ Angle is about 40 degrees out of 180 degrees.
            Get
                If IsTack Then
                    Return 2 * TJAngleCSE
                Else
                    Return 2 * (180 - TJAngleCSE)
                End If
            End Get
        End Property
        Public ReadOnly Property TJAngleRangeCOG() As Double 'TJ Angle = (180-TackAngle)/2. Tack Angle = 2*TJ Angle. Eg, for a standard skipper, the TJ Angle is about 40 degrees out of 180 degrees.
            Get
                If IsTack Then
                    Return 2 * TJAngleCOG
                Else
                    Return 2 * (180 - TJAngleCOG)
                End If
            End Get
        End Property
        Public ReadOnly Property TJAngleRangeTWA() As Double 'TJ Angle = (180-TackAngle)/2. Tack Angle = 2*TJAngle. Eg, for a standard skipper, the TJ Angle is about 40 degrees out of 180 degrees.
            Get
                If IsTack Then
                    Return 2 * TJAngleTWA
                Else
                    Return 2 * (180 - TJAngleTWA)
                End If
            End Get
        End Property
        Public ReadOnly Property DateTimeStr() As String
            Get
                Return Me.DateTime.ToString(LTXT.UIDateFormat)
            End Get
        End Property
        ''' <summary>
        ''' Builds a display label from the formatted time, a separator and the localised word for
        ''' tack or jibe; IIf evaluates both localised strings before choosing.
        ''' </summary>
        Public Function Label() As String
            Return Me.DateTimeStr & SEP2 & IIf(Me.IsTack, LTXT.LOC_C_TACK, LTXT.LOC_C_JIBE)
        End Function

        ''' <summary>
        ''' Seconds from the manoeuvre time to the end of the before window. DoCalculations rounds
        ''' it to a multiple of RawDataFreq, while AutoDetectWands replaces it with the measured gap
        ''' between the tack sample and the end of the window it chose.
        ''' </summary>
        Public Property TimeBeforeSeconds() As Integer
        ''' <summary>
        ''' Seconds from the manoeuvre time to the end of the after window, rounded the same way by
        ''' DoCalculations and replaced by AutoDetectWands when it finds a stable window.
        ''' </summary>
        Public Property TimeAfterSeconds() As Integer

        Public Property IsValidCalib() As Boolean
            Get
                Return Me.bValidCalib
            End Get
            Set(value As Boolean)
                Me.bValidCalib = value
            End Set
        End Property
        ''' <summary>
        ''' The getter ANDs both flags, so marking a tack unusable for calibration also makes it
        ''' unusable for performance even while bValidPerf is still True; setting this to True alone
        ''' does not make it valid.
        ''' </summary>
        Public Property IsValidPerf() As Boolean
            Get
                Return Me.bValidPerf And Me.bValidCalib
            End Get
            Set(value As Boolean)
                Me.bValidPerf = value
            End Set
        End Property

        ''' <summary>
        ''' End of the before averaging window, DateTime minus TimeBeforeSeconds. The property is
        ''' read-only to callers; DoCalculations and AutoDetectWands write the backing field
        ''' directly.
        ''' </summary>
        Public ReadOnly Property DateTimeBefore() As DateTime
        ''' <summary>
        ''' End of the after averaging window, DateTime plus TimeAfterSeconds; the after window is
        ''' the AvgTime seconds that finish here.
        ''' </summary>
        Public ReadOnly Property DateTimeAfter() As DateTime

        ''' <summary>
        ''' When True, DoCalculations replaces the wind inside the manoeuvre with the wind averaged
        ''' just before it and recomputes the wind-derived columns from that frozen wind.
        ''' </summary>
        Public Property FixWind() As Boolean

        ''' <summary>
        ''' Indexes into the clDataPoints passed to DoCalculations, so they only mean something
        ''' against that same data. iBefore0..iBefore1 and iAfter0..iAfter1 bound the averaging
        ''' windows, iDuring0..iDuring1 the samples between them, and -1 means not resolved.
        ''' </summary>
        Public iTack As Integer = -1
        Public iBefore0 As Integer = -1
        Public iBefore1 As Integer = -1
        Public iDuring0 As Integer = -1
        Public iDuring1 As Integer = -1
        Public iAfter0 As Integer = -1
        Public iAfter1 As Integer = -1
        ''' <summary>
        ''' Length in seconds of each averaging window, rounded by DoCalculations to a whole number
        ''' of samples.
        ''' </summary>
        Public AvgTime As Integer
        Public TWS_Bin As Double

        ''' <summary>
        ''' Returns True when any per-manoeuvre setting differs from the defaults in TJOptions, or
        ''' when there are no options to compare against. Tacks are compared with the tack settings
        ''' and jibes with the jibe settings. Example: a tack with TimeBeforeSeconds 30 against
        ''' TimeBeforeTack 30, and equal after, average and fix-wind settings, returns False.
        ''' </summary>
        Public Function OptionsDifferentFromDefault(ByVal TJOptions As clTackJibeOptions) As Boolean
            If IsNothing(TJOptions) Then Return True
            If Me.IsTack Then
                If TimeBeforeSeconds <> TJOptions.TimeBeforeTack Then Return True
                If TimeAfterSeconds <> TJOptions.TimeAfterTack Then Return True
            Else
                If TimeBeforeSeconds <> TJOptions.TimeBeforeJibe Then Return True
                If TimeAfterSeconds <> TJOptions.TimeAfterJibe Then Return True
            End If
            If IsTack And AvgTime <> TJOptions.AvgTimeTack Then Return True
            If Not IsTack And AvgTime <> TJOptions.AvgTimeJibe Then Return True
            If FixWind <> TJOptions.FixWindAfter Then Return True
            Return False
        End Function

        ''' <summary>
        ''' DoCalculations treats this as the number of seconds between samples: window lengths are
        ''' rounded to multiples of it and some window starts are shifted by it.
        ''' </summary>
        Public RawDataFreq As Integer
        Public SeaState As Integer
        Public ErrMsg As String = "" 'User-friendly desc of error
        ''' <summary>
        ''' Treated as a set of bit flags through HasErrCode, AddErrCode and RemoveErrCode; most
        ''' failures overwrite ErrMsg, while this keeps every flag raised.
        ''' </summary>
        Public ErrCode As TackJibeErrorEnum = TackJibeErrorEnum.NotDefined

        ''' <summary>
        ''' Default property, so callers can write tj(code). It tests bits with a bitwise And.
        ''' Example: with flags of value 2 and 8 raised, ErrCode holds 10; asking for 8 gives 10 And
        ''' 8 = 8, so True; asking for 4 gives 0, so False.
        ''' </summary>
        Default Public ReadOnly Property HasErrCode(ByVal ec As TackJibeErrorEnum) As Boolean
            Get
                Return (CInt(ec) And CInt(ErrCode)) > 0
            End Get
        End Property
        ''' <summary>
        ''' Adds the flag's value only if its bit is clear. Without the check, adding a flag worth 2
        ''' a second time would turn it into 4, setting another flag and clearing the first.
        ''' </summary>
        Public Sub AddErrCode(ByVal ec As TackJibeErrorEnum)
            If Not Me.HasErrCode(ec) Then
                ErrCode += ec
            End If
        End Sub
        ''' <summary>
        ''' Subtracts only when the bit is set, so removing an absent flag cannot borrow from other
        ''' bits.
        ''' </summary>
        Public Sub RemoveErrCode(ByVal ec As TackJibeErrorEnum)
            If Me.HasErrCode(ec) Then
                ErrCode -= ec
            End If
        End Sub
        ''' <summary>
        ''' Walks every enum value, skips any equal to 0, and joins the names of raised flags with
        ''' ", ", for example "NotEnoughPointsBefore, IllegalTWABefore". An ErrCode equal to
        ''' NotDefined gives an empty string.
        ''' </summary>
        Public ReadOnly Property ErrCodeToString() As String
            Get
                Dim str As String = "", tjec As TackJibeErrorEnum
                If Me.ErrCode = TackJibeErrorEnum.NotDefined Then Return ""
                For Each tjec In System.Enum.GetValues(GetType(TackJibeErrorEnum))
                    If CInt(tjec) <> 0 And Me.HasErrCode(tjec) Then
                        Select Case tjec
                            Case Else
                                str += tjec.ToString & ", "
                        End Select
                    End If
                Next
                ' Drops the trailing ", " left by the last appended name.
                If str.Length > 2 Then str = Mid(str, 1, str.Length - 2)
                Return str
            End Get
        End Property

        ''' <summary>
        ''' These rotation results are in seconds relative to DateTime, so negative values fall
        ''' before the manoeuvre. CalculateRotations first resets them to Integer.MinValue or NaN,
        ''' so any early return leaves those markers in place.
        ''' </summary>
        Public TimeStartRotation As Integer = 0 'Time at which boat starts rotating
        Public TimeEndRotation As Integer = 0 'Time at which boat stops rotating
        Public Rotation_Max As Double = 0 'Degrees per sec at max rotation speed
        Public TimeRotation_Max As Double = 0 'Time at which boat does max rotation
        Public Rudder_Max As Double = 0 'Rudder angle at end of rotation
        Public TimeRudder_Max As Integer = 0 'Time at which rudder gets its max value
        Public TWAEndOfRotation As Double = 0 'TWA just at tack or jibe
#End Region
#Region "Functions"

        ''' <summary>
        ''' Minus the mean of the signed averaged TWA before and after. Example: -42 before and 38
        ''' after give -(-42 + 38) / 2 = 2.
        ''' </summary>
        Public cTWD_Off As Double = 0
        ''' <summary>
        ''' Lowest BSP sample seen in any of the three windows; it is 0 when the minimum cannot be
        ''' computed.
        ''' </summary>
        Public BSP_Min As Double = 0
        Public SOG_Min As Double = 0
        ''' <summary>
        ''' For a tack this is the lowest BSPTargetUpwind value over the three windows; for a jibe
        ''' DoCalculations stores the highest one instead. It is 0 if the lookup throws.
        ''' </summary>
        Public VMG_Min As Double = 0

        ''' <summary>
        ''' Subset of the caller's variable definitions restricted to the tack/jibe list.
        ''' CalculateRotations may add a Rotation5 entry, and CalculateExtraTJCalibVars adds any
        ''' requested extra variables.
        ''' </summary>
        Public dcPerfVars As Dictionary(Of String, clPerfVariable)

        ''' <summary>
        ''' One accumulator per variable for each window, filled with every non-NaN sample, so later
        ''' code can take minima and maxima as well as the average.
        ''' </summary>
        Private dcAvgBefore As Dictionary(Of String, JalneRel.clAverage) 'Averages for variables before tack
        Private dcAvgDuring As Dictionary(Of String, JalneRel.clAverage) 'Averages for variables during tack
        Private dcAvgAfter As Dictionary(Of String, JalneRel.clAverage) 'Averages for variables after tack
        Public ReadOnly Property HasVariable(ByVal varname As String) As Boolean
            Get
                If IsNothing(Me.dcPerfVars) Then Return True
                If IsNothing(Me.dcPerfVars) Then Return False
                Return Me.dcPerfVars.ContainsKey(varname)
            End Get
        End Property
        ''' <summary>
        ''' Returns Nothing before DoCalculations has run or for a name that is not averaged, so
        ''' callers must test the result. AvgDuring and AvgAfter behave the same way.
        ''' </summary>
        Public ReadOnly Property AvgBefore(ByVal varname As String) As JalneRel.clAverage
            Get
                If IsNothing(Me.dcAvgBefore) Then Return Nothing
                If Not Me.dcAvgBefore.ContainsKey(varname) Then Return Nothing
                Return Me.dcAvgBefore.Item(varname)
            End Get
        End Property
        Public ReadOnly Property AvgDuring(ByVal varname As String) As JalneRel.clAverage
            Get
                If IsNothing(Me.dcAvgDuring) Then Return Nothing
                If Not Me.dcAvgDuring.ContainsKey(varname) Then Return Nothing
                Return Me.dcAvgDuring.Item(varname)
            End Get
        End Property
        Public ReadOnly Property AvgAfter(ByVal varname As String) As JalneRel.clAverage
            Get
                If IsNothing(Me.dcAvgAfter) Then Return Nothing
                If Not Me.dcAvgAfter.ContainsKey(varname) Then Return Nothing
                Return Me.dcAvgAfter.Item(varname)
            End Get
        End Property

        ''' <summary>
        ''' Rounded averages per variable, kept apart from the accumulators. Only before and after
        ''' are stored; the during window is available only through AvgDuring.
        ''' </summary>
        Private dcVarAvgBefore As Dictionary(Of String, Double) 'Averages for variables before tack
        Private dcVarAvgAfter As Dictionary(Of String, Double) 'Averages for variables after tack
        ''' <summary>
        ''' The getter returns NaN for a missing dictionary or name, so arithmetic on a variable
        ''' that was never averaged yields NaN instead of throwing. The setter creates the
        ''' dictionary on first use and replaces any existing value.
        ''' </summary>
        Public Property ValueBefore(ByVal varname As String) As Double
            Get
                If IsNothing(Me.dcVarAvgBefore) Then Return Double.NaN
                If Not Me.dcVarAvgBefore.ContainsKey(varname) Then Return Double.NaN
                Return Me.dcVarAvgBefore.Item(varname)
            End Get
            Set(ByVal value As Double)
                If IsNothing(Me.dcVarAvgBefore) Then Me.dcVarAvgBefore = New Dictionary(Of String, Double)
                If Me.dcVarAvgBefore.ContainsKey(varname) Then Me.dcVarAvgBefore.Remove(varname)
                Me.dcVarAvgBefore.Add(varname, value)
            End Set
        End Property
        Public Property ValueAfter(ByVal varname As String) As Double
            Get
                If IsNothing(Me.dcVarAvgAfter) Then Return Double.NaN
                If Not Me.dcVarAvgAfter.ContainsKey(varname) Then Return Double.NaN
                Return Me.dcVarAvgAfter.Item(varname)
            End Get
            Set(ByVal value As Double)
                If IsNothing(Me.dcVarAvgAfter) Then Me.dcVarAvgAfter = New Dictionary(Of String, Double)
                If Me.dcVarAvgAfter.ContainsKey(varname) Then Me.dcVarAvgAfter.Remove(varname)
                Me.dcVarAvgAfter.Add(varname, value)
            End Set
        End Property
        ''' <summary>
        ''' Picks the window sailed on port. Example: for a port-to-starboard manoeuvre the before
        ''' window is the port one; otherwise the after window is. ValueStbd returns the other
        ''' window.
        ''' </summary>
        Public ReadOnly Property ValuePort(ByVal varname As String) As Double
            Get
                If Me.IsPortToStbd Then
                    Return Me.ValueBefore(varname)
                Else
                    Return Me.ValueAfter(varname)
                End If
            End Get
        End Property
        Public ReadOnly Property ValueStbd(ByVal varname As String) As Double
            Get
                If Me.IsPortToStbd Then
                    Return Me.ValueAfter(varname)
                Else
                    Return Me.ValueBefore(varname)
                End If
            End Get
        End Property

        ''' <summary>
        ''' The deltas are after minus before, multiplied by -1 when IsPortToStbd, so the sign is
        ''' tied to the side rather than to time order. DeltaAWA and DeltaAWS are NaN when that
        ''' variable is not tracked.
        ''' </summary>
        Public DeltaTWA As Double = 0
        Public DeltaTWS As Double = 0
        Public DeltaTWD As Double = 0
        Public DeltaAWA As Double = 0
        Public DeltaAWS As Double = 0
        Public AvgBeforeAfterTWD As Double = 0
        Public AvgBeforeAfterTWS As Double = 0
        ''' <summary>
        ''' Three estimates of what the manoeuvre cost. TimeLostSeconds and DistanceLost_m measure
        ''' progress along the mean wind direction, the GPS pair uses SOG along the mean course, and
        ''' the HDG pair uses BSP along the mean heading. Each pair is NaN when its inputs are
        ''' missing.
        ''' </summary>
        Public TimeLostSeconds As Double = 0
        Public DistanceLost_m As Double
        Public TimeLostGPSSeconds As Double = 0
        Public DistanceLostGPS_m As Double
        Public TimeLostHDGSeconds As Double = 0
        Public DistanceLostHDG_m As Double
        Public RaceLeg As String = ""
        Public tjFromFile As clTackJibe = Nothing
        Public Tag As String = ""

        ''' <summary>
        ''' Returns the list of perfvars related to tacks and jibes. 
        ''' If bIncludeOrigWind = False, don't add the variables whose name start with "Orig"
        ''' </summary>
        ''' <param name="bIncludeOrigWind"></param>
        ''' <returns></returns>
        Public ReadOnly Property VariableList(ByVal bIncludeOrigWind As Boolean) As String()
            Get
                ' Stays Nothing when no variable qualifies, so callers get Nothing rather than an
                ' empty array. Entries keep the order of TACKJIBE_PERF_VARS. The lookup needs
                ' dcPerfVars, so it belongs after DoCalculations.
                Dim str() As String = Nothing
                'Return the list of available variables
                For Each variable As String In PerfConstants.TACKJIBE_PERF_VARS
                    If dcPerfVars.ContainsKey(variable) Then
                        ' Compares the first five characters, trailing space included, so only
                        ' names beginning exactly with "Orig " are left out when bIncludeOrigWind
                        ' is False.
                        If bIncludeOrigWind Or Mid(variable, 1, 5) <> "Orig " Then
                            If IsNothing(str) Then
                                ReDim str(0)
                            Else
                                ' Grows the array by one element per match while keeping earlier
                                ' entries.
                                ReDim Preserve str(str.Length)
                            End If
                            str(UBound(str)) = variable
                        End If
                    End If
                Next
                Return str
            End Get
        End Property

        ''' <summary>
        ''' Do the tack/jibe calculations. Will internally try to fix the wind as GPS wind during the turn when it gets invalid.
        ''' </summary>
        ''' <param name="TackJibeDateTime"></param>
        ''' <param name="IsTack"></param>
        ''' <param name="PTS"></param>
        ''' <param name="dcPerfVars_"></param>
        ''' <param name="TWS_BIN"></param>
        ''' <param name="AvgTime_"></param>
        ''' <param name="TimeBeforeSeconds_"></param>
        ''' <param name="TimeAfterSeconds_"></param>
        ''' <param name="PerfPolar"></param>
        ''' <param name="UpBSPTarget"></param>
        ''' <param name="UpTWATarget"></param>
        ''' <param name="DnBSPTarget"></param>
        ''' <param name="DnTWATarget"></param>
        ''' <param name="bFixWind_"></param>
        ''' <returns></returns>
        Public Function DoCalculations(ByVal TackJibeDateTime As DateTime, ByVal IsTack As Boolean, ByVal PTS As clDataPoints, _
                                       ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable), ByVal TWS_BIN() As Double, _
                                       ByVal AvgTime_ As Integer, ByVal TimeBeforeSeconds_ As Integer, ByVal TimeAfterSeconds_ As Integer, _
                                       ByVal PerfPolar As clPolar, ByVal UpBSPTarget As clInterpLine, ByVal UpTWATarget As clInterpLine, ByVal DnBSPTarget As clInterpLine, ByVal DnTWATarget As clInterpLine, ByVal bFixWind_ As Boolean, ByVal intRawDataFreq_ As Integer) As Boolean

            Dim np As Integer
            ' Any exception clears IsValidCalib and reports its text in ErrMsg; IsValidPerf then
            ' also reads False because its getter requires calibration validity.
            Try
                ' The manoeuvre time is snapped to the sample grid. iTack on 396 is looked up with
                ' the rounded time.
                Me.DateTime = CommonFilesUtil.modUtilities.RoundSeconds(TackJibeDateTime, intRawDataFreq_)
                Me.RawDataFreq = intRawDataFreq_
                ' The validity flags, message and completion flag are reset so a repeated call
                ' starts from valid and not computed; ErrCode is left as it is.
                Me.IsValidCalib = True
                Me.IsValidPerf = True
                Me.ErrMsg = ""
                Me.bComputationsOk = False

                ' The parameter has the same name as the field, so Me. is needed here; elsewhere
                ' in this method a bare IsTack means the parameter.
                Me.IsTack = IsTack 'If false, this is a jibe

                'Round times to be round numbers of measurements for average
                Me.AvgTime = Math.Round(AvgTime_ / intRawDataFreq_, 0) * intRawDataFreq_ 'Round to nearest data freq number
                Me.TimeBeforeSeconds = Math.Round(TimeBeforeSeconds_ / intRawDataFreq_, 0) * intRawDataFreq_
                Me.TimeAfterSeconds = Math.Round(TimeAfterSeconds_ / intRawDataFreq_, 0) * intRawDataFreq_

                ' Each window ends at its DateTime and spans AvgTime. Example: tack at T,
                ' TimeBefore 30, TimeAfter 40 and AvgTime 10 give a before window T-40..T-30 and
                ' an after window T+30..T+40. The during span lies strictly between them.
                Me._DateTimeBefore = Me.DateTime.AddSeconds(-Me.TimeBeforeSeconds)
                Me._DateTimeAfter = Me.DateTime.AddSeconds(Me.TimeAfterSeconds)

                ' Without any samples no window can be resolved, so both not-enough-points flags
                ' are raised and the method stops.
                If Not PTS.HasDataPoints Then
                    Me.IsValidCalib = False : Me.IsValidPerf = False
                    Me.ErrMsg = LTXT.TACKJIBE_POINTS_EMPTY
                    Me.AddErrCode(TackJibeErrorEnum.NotEnoughPointsBefore)
                    Me.AddErrCode(TackJibeErrorEnum.NotEnoughPointsAfter)
                    Return False
                End If

                'Copy the list of relevant perfvars into the dictionary. We don't need the other ones
                Me.dcPerfVars = New Dictionary(Of String, clPerfVariable)
                ' Only variables present in both the constant list and the caller's dictionary are
                ' kept, in the constant list's order; everything later loops over this reduced
                ' set.
                For np = 0 To UBound(PerfConstants.TACKJIBE_PERF_VARS)
                    If dcPerfVars_.ContainsKey(PerfConstants.TACKJIBE_PERF_VARS(np)) Then
                        Me.dcPerfVars.Add(PerfConstants.TACKJIBE_PERF_VARS(np), dcPerfVars_.Item(PerfConstants.TACKJIBE_PERF_VARS(np)))
                    End If
                Next np

                Me.FixWind = bFixWind_

                Dim AvgBefore As JalneRel.clAverage
                Dim AvgTWSBefore, AvgTWDBefore As Double
                ' Averages TWD, as an angle, and TWS over the span ending at DateTimeBefore. The
                ' start is one sample later than the window start, so with AvgTime 10 at 1 s and a
                ' window ending at T-30 it reads from T-39 to T-30.
                If Me.FixWind Then
                    AvgBefore = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle360)
                    AvgTWDBefore = -1
                    Dim arV() As Double = PTS.GetValuesArrayBetweenDateTimes(PerfConstants.TWD, Me.DateTimeBefore.AddSeconds(-Me.AvgTime + Me.RawDataFreq), Me.DateTimeBefore)
                    If Not IsNothing(arV) Then
                        For np = 0 To UBound(arV)
                            AvgBefore.AddValue(arV(np))
                        Next np
                    End If
                    AvgTWDBefore = AvgBefore.GetAverage()

                    AvgBefore = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Scalar)
                    AvgTWSBefore = -1
                    arV = PTS.GetValuesArrayBetweenDateTimes(PerfConstants.TWS, Me.DateTimeBefore.AddSeconds(-Me.AvgTime + Me.RawDataFreq), Me.DateTimeBefore)
                    If Not IsNothing(arV) Then
                        For np = 0 To UBound(arV)
                            AvgBefore.AddValue(arV(np))
                        Next np
                    End If
                    AvgTWSBefore = AvgBefore.GetAverage()
                End If

                'Make sure indexes are empty
                Me.iTack = -1 : Me.iBefore0 = -1 : Me.iBefore1 = -1 : Me.iDuring0 = -1 : Me.iDuring1 = -1 : Me.iAfter0 = -1 : Me.iAfter1 = -1

                'Set index of tack or jibe
                Me.iTack = PTS.GetPtIndexFromDateTime(Me.DateTime)

                'Get the index of "before" values. 
                Me.iBefore0 = PTS.GetPtIndexFromDateTime(Me.DateTimeBefore.AddSeconds(-Me.AvgTime))
                ' The exact lookup starts one sample earlier than the fixed-wind span, so the
                ' before window can hold one more sample than AvgTime / RawDataFreq: in the
                ' example above it is T-40..T-30, eleven samples. If the exact lookup gives -1,
                ' the closest point after T-39 is used instead.
                If Me.iBefore0 = -1 Then Me.iBefore0 = PTS.GetClosestPointIndexAfter(Me.DateTimeBefore.AddSeconds(-Me.AvgTime + Me.RawDataFreq))
                'Return False if the index could not be resolved
                If Me.iBefore0 = -1 Then
                    Me.IsValidCalib = False : Me.IsValidPerf = False
                    Me.ErrMsg = LTXT.TACKJIBE_NO_POINT_BEFORE_START_TIME
                    Me.AddErrCode(TackJibeErrorEnum.NotATackOrJibe)
                    Return False
                End If

                Me.iAfter1 = PTS.GetPtIndexFromDateTime(Me.DateTimeAfter)
                ' If the exact lookup at DateTimeAfter gives -1, the closest point before it ends
                ' the after window.
                If Me.iAfter1 = -1 Then Me.iAfter1 = PTS.GetClosestPointIndexBefore(Me.DateTimeAfter)
                'Return False if the index could not be resolved
                If Me.iAfter1 = -1 Then
                    Me.IsValidCalib = False : Me.IsValidPerf = False
                    Me.ErrMsg = LTXT.TACKJIBE_NO_POINT_AFTER_END_TIME
                    Me.AddErrCode(TackJibeErrorEnum.NotATackOrJibe)
                    Return False
                End If

                Dim TJPTS As clDataPoints
                If Me.FixWind And AvgTWDBefore <> -1 Then
                    ' The clone covers only the times of rows iBefore0..iAfter1 and the tracked
                    ' variables, so its row 0 matches PTS row iBefore0; every access below
                    ' subtracts iBefore0 for that reason.
                    TJPTS = PTS.Clone(PTS.DateTime(Me.iBefore0), PTS.DateTime(Me.iAfter1), Me.dcPerfVars) 'Keep only a subset of rows
                End If
                ' One pass both rewrites the fixed-wind columns and sorts each sample into the
                ' before, during or after window.
                For np = Me.iBefore0 To Me.iAfter1
                    If Me.FixWind And AvgTWDBefore <> -1 Then
                        ' With the wind frozen, TWA is recomputed from each sample's heading
                        ' against the frozen TWD, and every wind-derived column is rebuilt from
                        ' it, so wind readings taken while the boat rotates do not enter the
                        ' averages.
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.TWD) = AvgTWDBefore
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.TWS) = AvgTWSBefore
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.TWA_or_AWA) = Angles.Angle360Diff(CDbl(TJPTS.Value(np - Me.iBefore0, PerfConstants.HDG)), AvgTWDBefore)
                        ' Stores BSP times the cosine of TWA. Example: BSP 8 at TWA 40 gives 8 *
                        ' 0.766 = 6.13.
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.BSPTargetUpwind) = Math.Cos(TJPTS.Value(np - Me.iBefore0, PerfConstants.TWA_or_AWA) * Math.PI / 180) * TJPTS.Value(np - Me.iBefore0, PerfConstants.BSP)
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.AWS) = WindCalculation.GetAWS(CDbl(TJPTS.Value(np - Me.iBefore0, PerfConstants.TWA_or_AWA)), AvgTWSBefore, CDbl(TJPTS.Value(np - Me.iBefore0, PerfConstants.BSP))) 'AWS during tack
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.AWA) = WindCalculation.GetAWA(CDbl(TJPTS.Value(np - Me.iBefore0, PerfConstants.TWA_or_AWA)), AvgTWSBefore, CDbl(TJPTS.Value(np - Me.iBefore0, PerfConstants.BSP))) 'AWA during tack
                        ' The upwind target line is used when |TWA| is below 90 and the downwind
                        ' one otherwise, both evaluated at the frozen TWS; TWA_Polar_Pctg is then
                        ' 100 * BSP / that target.
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.BSPTargetTWA) = IIf(Math.Abs(TJPTS.Value(np - Me.iBefore0, PerfConstants.TWA_or_AWA)) < 90, UpBSPTarget.Eval(AvgTWSBefore), DnBSPTarget.Eval(AvgTWSBefore))
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.TWA_Polar_Pctg) = Math.Abs(100 * TJPTS.Value(np - Me.iBefore0, PerfConstants.BSP) / TJPTS.Value(np - Me.iBefore0, PerfConstants.BSPTargetTWA))
                        ' This column receives the target TWA from the matching upwind or downwind
                        ' line, which the next two lines use to build a target VMG and a
                        ' percentage of it.
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.TWA_POLAR_PCTG_DELTA) = IIf(Math.Abs(TJPTS.Value(np - Me.iBefore0, PerfConstants.TWA_or_AWA)) < 90, UpTWATarget.Eval(AvgTWSBefore), DnTWATarget.Eval(AvgTWSBefore))
                        ' Target BSP times the cosine of the target TWA, then the actual
                        ' BSPTargetUpwind as an absolute percentage of it. Example: target 7 at 42
                        ' degrees gives 7 * 0.743 = 5.20; an actual 6.13 gives 100 * 6.13 / 5.20,
                        ' about 118.
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.BSPTargetUpwindPctg) = TJPTS.Value(np - Me.iBefore0, PerfConstants.BSPTargetTWA) * Math.Cos(TJPTS.Value(np - Me.iBefore0, PerfConstants.TWA_POLAR_PCTG_DELTA) * Math.PI / 180)
                        TJPTS.Value(np - Me.iBefore0, PerfConstants.BSPTargetUpwindPctg_DELTA) = Math.Abs(100 * TJPTS.Value(np - Me.iBefore0, PerfConstants.BSPTargetUpwind) / TJPTS.Value(np - Me.iBefore0, PerfConstants.BSPTargetUpwindPctg))
                    End If
                    'Get averages before
                    If PTS.DateTime(np) >= Me.DateTimeBefore.AddSeconds(-Me.AvgTime) And PTS.DateTime(np) <= Me.DateTimeBefore Then
                        Me.iBefore1 = np
                    End If
                    'Get averages during
                    If PTS.DateTime(np) > Me.DateTimeBefore And PTS.DateTime(np) < Me.DateTimeAfter.AddSeconds(-Me.AvgTime) Then
                        If Me.iDuring0 = -1 Then Me.iDuring0 = np
                        Me.iDuring1 = np
                    End If
                    'Get averages after
                    If PTS.DateTime(np) >= Me.DateTimeAfter.AddSeconds(-Me.AvgTime) And PTS.DateTime(np) <= Me.DateTimeAfter Then
                        ' Only the first sample of the after window is recorded here; its end was
                        ' fixed earlier.
                        If Me.iAfter0 = -1 Then Me.iAfter0 = np
                    End If
                Next np
                'Return False if the index could not be resolved
                If Me.iBefore0 = -1 OrElse Me.iBefore1 = -1 OrElse Me.iAfter0 = -1 OrElse Me.iAfter1 = -1 Then
                    Me.IsValidCalib = False : Me.IsValidPerf = False
                    Me.ErrMsg = LTXT.TACKJIBE_CANNOT_FIND_POINTS_FOR_RANGES
                    Me.AddErrCode(TackJibeErrorEnum.NotEnoughPointsBefore)
                    Return False
                End If

                Dim avg As JalneRel.clAverage
                Me.dcAvgBefore = New Dictionary(Of String, JalneRel.clAverage)
                Me.dcAvgDuring = New Dictionary(Of String, JalneRel.clAverage)
                Me.dcAvgAfter = New Dictionary(Of String, JalneRel.clAverage)
                For Each key As String In Me.dcPerfVars.Keys
                    Dim vt As JalneRel.VariableTypeEnum
                    ' Angle180 and Angle360 variables keep their angle type for averaging; every
                    ' other type gets a scalar accumulator.
                    Select Case Me.dcPerfVars.Item(key).VariableType
                        Case PerfVarTypeEnum.Angle180 : vt = JalneRel.VariableTypeEnum.Angle180
                        Case PerfVarTypeEnum.Angle360 : vt = JalneRel.VariableTypeEnum.Angle360
                        Case Else : vt = JalneRel.VariableTypeEnum.Scalar
                    End Select
                    avg = New JalneRel.clAverage(vt)
                    Me.dcAvgBefore.Add(key, avg)
                    avg = New JalneRel.clAverage(vt)
                    Me.dcAvgDuring.Add(key, avg)
                    avg = New JalneRel.clAverage(vt)
                    Me.dcAvgAfter.Add(key, avg)
                Next key
                Me.dcVarAvgBefore = New Dictionary(Of String, Double)
                Me.dcVarAvgAfter = New Dictionary(Of String, Double)
                ' Text variables get no averages, so ValueBefore and ValueAfter return NaN for
                ' them.
                For Each key As String In Me.dcPerfVars.Keys

                    'Go thru all datapoints and return averages
                    If Not Me.dcPerfVars.Item(key).IsTextValue Then
                        Dim v As Double
                        For np = Me.iBefore0 To Me.iBefore1
                            ' In fixed-wind mode the values come from the clone, offset by
                            ' iBefore0, so the averages use the frozen wind rather than the
                            ' measured one.
                            If Me.FixWind Then
                                v = CDbl(TJPTS.Value(np - Me.iBefore0, key)) 'If we are manually fixing the wind with wind before tack, use that wind instead of the real wind. 
                            Else
                                v = CDbl(PTS.Value(np, key))
                            End If
                            If Not Double.IsNaN(v) Then
                                Me.AvgBefore(key).AddValue(v)
                            End If
                        Next np
                        ' An empty window stops the whole computation for compulsory variables.
                        ' For the others Continue For moves straight to the next variable, so that
                        ' variable gets no stored average and reads NaN.
                        If Me.AvgBefore(key).NumPoints = 0 Then

                            'Don't generate an error if the graph is not a TJ variable
                            If PerfConstants.TACKJIBE_PERF_VARS_NOT_COMPULSORY.Contains(key) Then
                                Continue For
                            End If

                            Me.IsValidCalib = False : Me.IsValidPerf = False
                            Me.ErrMsg = LTXT.TACKJIBE_NOT_ENOUGH_POINTS_BEFORE & " " & key & SEP1 & LTXT.TACKJIBE_NOT_ENOUGH_POINTS_HAVE_DATA_BEFORE
                            Me.AddErrCode(TackJibeErrorEnum.NotEnoughPointsBefore)
                            Return False
                        End If

                        For np = Me.iDuring0 To Me.iDuring1
                            If Me.FixWind Then
                                v = CDbl(TJPTS.Value(np - Me.iBefore0, key)) 'If we are manually fixing the wind with wind before tack, use that wind instead of the real wind. 
                            Else
                                v = CDbl(PTS.Value(np, key))
                            End If
                            If Not Double.IsNaN(v) Then
                                Me.AvgDuring(key).AddValue(v)
                            End If
                        Next np
                        ' A compulsory variable with no data in the during span stops the
                        ' computation here with the NotEnoughPointsAfter flag.
                        If Me.AvgDuring(key).NumPoints = 0 Then

                            'Don't generate an error if the graph is not a TJ variable
                            If PerfConstants.TACKJIBE_PERF_VARS_NOT_COMPULSORY.Contains(key) Then
                                Continue For
                            End If

                            Me.IsValidCalib = False : Me.IsValidPerf = False
                            Me.ErrMsg = LTXT.TACKJIBE_NOT_ENOUGH_POINTS_BEFORE & " " & key & SEP1 & LTXT.TACKJIBE_NOT_ENOUGH_POINTS_HAVE_DATA_DURING
                            Me.AddErrCode(TackJibeErrorEnum.NotEnoughPointsAfter)
                            Return False
                        End If

                        For np = Me.iAfter0 To Me.iAfter1
                            If Me.FixWind Then
                                v = CDbl(TJPTS.Value(np - Me.iBefore0, key)) 'If we are manually fixing the wind with wind before tack, use that wind instead of the real wind. 
                            Else
                                v = CDbl(PTS.Value(np, key))
                            End If
                            If Not Double.IsNaN(v) Then
                                Me.AvgAfter(key).AddValue(v)
                            End If
                        Next np
                        If Me.AvgAfter(key).NumPoints = 0 Then

                            'Don't generate an error if the graph is not a TJ variable
                            If PerfConstants.TACKJIBE_PERF_VARS_NOT_COMPULSORY.Contains(key) Then
                                Continue For
                            End If

                            Me.IsValidCalib = False : Me.IsValidPerf = False
                            Me.ErrMsg = LTXT.TACKJIBE_NOT_ENOUGH_POINTS_BEFORE & " " & key & SEP1 & LTXT.TACKJIBE_NOT_ENOUGH_POINTS_HAVE_DATA_AFTER
                            Me.AddErrCode(TackJibeErrorEnum.NotEnoughPointsAfter)
                            Return False
                        End If

                        ' Before and after averages are rounded to the variable's Decimals before
                        ' being stored; the during accumulator is kept unrounded.
                        Dim dec As Integer = Me.dcPerfVars.Item(key).Decimals
                        avg = Me.dcAvgBefore.Item(key)
                        Me.dcVarAvgBefore.Add(key, Misc.MathRound(avg.GetAverage(), dec))

                        avg = Me.dcAvgAfter.Item(key)
                        Me.dcVarAvgAfter.Add(key, Misc.MathRound(avg.GetAverage(), dec))
                    End If

                Next key

                ' Example: an averaged TWA of -40 before the manoeuvre gives True. A NaN average
                ' compares False, so a missing TWA is treated as starboard to port.
                Me.IsPortToStbd = Me.ValueBefore(PerfConstants.TWA_or_AWA) < 0

                ' The sails-up state is taken from the first sample of the before window.
                Me.SailsUp = PTS.SailsUp(Me.iBefore0).Copy() 'This might need to be rounded but it appears fine in the tacks/jibes lists

                ' Acceptable band of |TWA| around the before-average of the TWA_POLAR_PCTG_DELTA
                ' column. Example: a tack with 42 accepts 32 to 62; a jibe with 150 accepts 130 to
                ' 170. The after window is tested against the same band.
                Dim minTWABefore As Double, maxTWABefore As Double
                If Me.IsTack Then
                    minTWABefore = Math.Abs(Me.ValueBefore(PerfConstants.TWA_POLAR_PCTG_DELTA)) - 10
                    maxTWABefore = Math.Abs(Me.ValueBefore(PerfConstants.TWA_POLAR_PCTG_DELTA)) + 20
                Else
                    minTWABefore = Math.Abs(Me.ValueBefore(PerfConstants.TWA_POLAR_PCTG_DELTA)) - 20
                    maxTWABefore = Math.Abs(Me.ValueBefore(PerfConstants.TWA_POLAR_PCTG_DELTA)) + 20
                End If
                Dim nwrong As Integer = 0
                ' Reads PTS.TWA, not the fixed-wind clone, even when FixWind is set.
                For np = Me.iBefore0 To Me.iBefore1
                    If Math.Abs(PTS.TWA(np)) < minTWABefore Or Math.Abs(PTS.TWA(np)) > maxTWABefore Then nwrong += 1
                Next np
                ' More than a quarter of samples outside the band invalidates the manoeuvre
                ' without stopping the method. Example: 3 of 11 outside gives 0.27 and fails; 2 of
                ' 11 gives 0.18 and passes.
                If nwrong / (Me.iBefore1 - Me.iBefore0 + 1) > 0.25 Then
                    Me.IsValidCalib = False : Me.IsValidPerf = False
                    Me.ErrMsg = LTXT.TACKJIBE_WRONG_TWA_BEFORE_ & IIf(IsTack, LTXT.LOC_C_TACK, LTXT.LOC_C_JIBE) & " " & minTWABefore & LTXT.TACKJIBE_WRONG_TWA_TO & maxTWABefore & LTXT.TACKJIBE_WRONG_TWA_AFTER
                    Me.AddErrCode(TackJibeErrorEnum.IllegalTWABefore)
                End If
                nwrong = 0
                For np = Me.iAfter0 To Me.iAfter1
                    If Math.Abs(PTS.TWA(np)) < minTWABefore Or Math.Abs(PTS.TWA(np)) > maxTWABefore Then nwrong += 1
                Next np
                ' Same test on the after window, with the same band and the same flag as the
                ' before test.
                If nwrong / (Me.iAfter1 - Me.iAfter0 + 1) > 0.25 Then
                    Me.IsValidCalib = False : Me.IsValidPerf = False
                    Me.ErrMsg = LTXT.TACKJIBE_WRONG_TWA_AFTER & " " & IIf(IsTack, LTXT.LOC_C_TACK, LTXT.LOC_C_JIBE) & " " & minTWABefore & LTXT.TACKJIBE_WRONG_TWA_TO & maxTWABefore & LTXT.TACKJIBE_WRONG_TWA_AFTER
                    Me.AddErrCode(TackJibeErrorEnum.IllegalTWABefore)
                End If

                ' Valid is set only when no flag has been raised so far; later checks in this
                ' method can still add flags.
                If Me.ErrCode = TackJibeErrorEnum.NotDefined Then Me.ErrCode = TackJibeErrorEnum.Valid
                Me.AvgBeforeAfterTWS = Misc.MathRound((Me.ValueBefore(PerfConstants.TWS) + Me.ValueAfter(PerfConstants.TWS)) / 2, 1)
                ' TWS_Bin is the bin that GetBin picks for the mean TWS from the bin bounds.
                Me.TWS_Bin = GetBin(Me.AvgBeforeAfterTWS, TWS_BIN, GetTWSBinBounds(TWS_BIN))

                ' Circular mean of TWD before and after, rounded to one decimal.
                Me.AvgBeforeAfterTWD = Misc.MathRound(Angles.Angle360Avg(Me.ValueBefore(PerfConstants.TWD), Me.ValueAfter(PerfConstants.TWD)), 1)
                Me.cTWD_Off = -(Me.ValueBefore(PerfConstants.TWA_or_AWA) + Me.ValueAfter(PerfConstants.TWA_or_AWA)) / 2
                ' Magnitudes are compared, so the result shows how much wider the TWA is
                ' afterwards. Example: port to starboard with -40 before and 44 after gives -1 *
                ' (44 - 40) = -4; the mirror case with 40 and -44 gives +4.
                Me.DeltaTWA = IIf(Me.IsPortToStbd, -1, 1) * (Misc.MathRound(Math.Abs(Me.ValueAfter(PerfConstants.TWA_or_AWA)), 1) - Misc.MathRound(Math.Abs(Me.ValueBefore(PerfConstants.TWA_or_AWA)), 1))
                Me.DeltaTWS = IIf(Me.IsPortToStbd, -1, 1) * (Misc.MathRound(Me.ValueAfter(PerfConstants.TWS), 1) - Misc.MathRound(Me.ValueBefore(PerfConstants.TWS), 1))
                Me.DeltaTWD = Misc.MathRound(IIf(Me.IsPortToStbd, -1, 1) * Angles.Angle360Diff(Me.ValueBefore(PerfConstants.TWD), Me.ValueAfter(PerfConstants.TWD)), 1)
                If Me.HasVariable(PerfConstants.AWA) Then
                    Me.DeltaAWA = IIf(Me.IsPortToStbd, -1, 1) * (Misc.MathRound(Math.Abs(Me.ValueAfter(PerfConstants.AWA)), 1) - Misc.MathRound(Math.Abs(Me.ValueBefore(PerfConstants.AWA)), 1))
                Else
                    Me.DeltaAWA = Double.NaN
                End If
                If Me.HasVariable(PerfConstants.AWS) Then
                    Me.DeltaAWS = IIf(Me.IsPortToStbd, -1, 1) * (Misc.MathRound(Me.ValueAfter(PerfConstants.AWS), 1) - Misc.MathRound(Me.ValueBefore(PerfConstants.AWS), 1))
                Else
                    Me.DeltaAWS = Double.NaN
                End If

                If Me.HasVariable(PerfConstants.HDG) Then
                    ' Half the absolute heading difference, mirrored for jibes. Example: a tack
                    ' whose heading difference is 80 stores 40; a jibe whose difference is 40
                    ' stores 180 - 20 = 160.
                    Me.TJAngleHDG = Misc.MathRound(Math.Abs(Angles.Angle360Diff(Me.ValueBefore(PerfConstants.HDG), Me.ValueAfter(PerfConstants.HDG))) / 2, 1)
                    If Not Me.IsTack Then Me.TJAngleHDG = (180 - Me.TJAngleHDG)
                Else
                    Me.TJAngleHDG = Double.NaN
                End If
                If Me.HasVariable(PerfConstants.CSE) Then
                    Me.TJAngleCSE = Misc.MathRound(Math.Abs(Angles.Angle360Diff(Me.ValueBefore(PerfConstants.CSE), Me.ValueAfter(PerfConstants.CSE))) / 2, 1)
                    If Not Me.IsTack Then Me.TJAngleCSE = (180 - Me.TJAngleCSE)
                Else
                    Me.TJAngleCSE = Double.NaN
                End If
                If Me.HasVariable(PerfConstants.COG) Then
                    Me.TJAngleCOG = Misc.MathRound(Math.Abs(Angles.Angle360Diff(Me.ValueBefore(PerfConstants.COG), Me.ValueAfter(PerfConstants.COG))) / 2, 1)
                    If Not Me.IsTack Then Me.TJAngleCOG = (180 - Me.TJAngleCOG)
                Else
                    Me.TJAngleCOG = Double.NaN
                End If
                Try
                    Me.TJAngleTWA = Misc.MathRound((Math.Abs(Me.ValueBefore(PerfConstants.TWA_or_AWA)) + Math.Abs(Me.ValueAfter(PerfConstants.TWA_or_AWA))) / 2, 1)
                Catch ex As Exception
                    Me.TJAngleTWA = Double.NaN
                End Try
                If Me.IsTack Then
                    ' The polar angle uses the TWA target line at the mean TWS, upwind for tacks
                    ' and downwind for jibes.
                    Me.TJAnglePolar = Misc.MathRound(UpTWATarget.Eval(Me.AvgBeforeAfterTWS), 1)
                Else
                    Me.TJAnglePolar = Misc.MathRound(DnTWATarget.Eval(Me.AvgBeforeAfterTWS), 1)
                End If

                ' The loss computations below need the before-average of BSPTargetUpwind; without
                ' it the manoeuvre fails here, although the angles and deltas above are already
                ' filled.
                If Double.IsNaN(Me.ValueBefore(PerfConstants.BSPTargetUpwind)) Then
                    Me.IsValidCalib = False : Me.IsValidPerf = False
                    Me.ErrMsg = LTXT.TACKJIBE_MISSING_BSPTARGET_PCTG_ORIG
                    Me.AddErrCode(TackJibeErrorEnum.NotEnoughPointsDuring)
                    Return False
                End If

                Dim r01() As Double = JalneRel.LatLong.RangeBearingRadBetweenPoints(PTS.GPS_N(Me.iBefore0), PTS.GPS_E(Me.iBefore0), PTS.GPS_N(Me.iBefore1), PTS.GPS_E(Me.iBefore1))
                Dim r34() As Double = JalneRel.LatLong.RangeBearingRadBetweenPoints(PTS.GPS_N(Me.iAfter0), PTS.GPS_E(Me.iAfter0), PTS.GPS_N(Me.iAfter1), PTS.GPS_E(Me.iAfter1))
                Dim rBefore() As Double = JalneRel.LatLong.RangeBearingRadBetweenPoints(PTS.GPS_N(Me.iBefore0), PTS.GPS_E(Me.iBefore0), PTS.GPS_N(Me.iAfter1), PTS.GPS_E(Me.iAfter1))
                ' Whole seconds spanned by each averaging window, used to check that no samples
                ' are missing.
                Dim tBefore As Double = DateDiff(DateInterval.Second, PTS.DateTime(Me.iBefore0), PTS.DateTime(Me.iBefore1))
                Dim tAfter As Double = DateDiff(DateInterval.Second, PTS.DateTime(Me.iAfter0), PTS.DateTime(Me.iAfter1))
                Dim dTTotal As Double = DateDiff(DateInterval.Second, PTS.DateTime(Me.iBefore0), PTS.DateTime(Me.iAfter1))

                'Check to verify that this time diff is within range
                If Math.Abs(CInt(tBefore / RawDataFreq) - (iBefore1 - iBefore0)) > 3 Then
                    Me.ErrMsg = LTXT.TACKJIBE_CANNOT_COMPUTE_SOME_VALUES_NOT_ENOUGH
                    Me.AddErrCode(TackJibeErrorEnum.NotEnoughPointsBefore)
                End If

                'Check to verify that this time diff is within range
                If Math.Abs(CInt(tAfter / RawDataFreq) - (iAfter1 - iAfter0)) > 3 Then
                    Me.ErrMsg = LTXT.TACKJIBE_CANNOT_COMPUTE_SOME_VALUES_NOT_ENOUGH
                    Me.AddErrCode(TackJibeErrorEnum.NotEnoughPointsAfter)
                End If

                Dim BeforeTWATrue As Double = Math.Abs(Me.ValueBefore(PerfConstants.TWA_or_AWA))

                Dim hdgBefore As Double = Me.ValueBefore(PerfConstants.HDG)
                Dim hdgAfter As Double = Me.ValueAfter(PerfConstants.HDG)
                ' hdgTJ is the Angle360Avg of the before and after headings; the heading-based
                ' losses below are measured along this axis.
                Dim hdgTJ As Double = Angles.Angle360Avg(hdgBefore, hdgAfter)

                Dim BSPBefore As Double = Me.ValueBefore(PerfConstants.BSP)
                Dim BSPAfter As Double = Me.ValueAfter(PerfConstants.BSP)

                Dim cogBefore As Double = Me.ValueBefore(PerfConstants.COG)
                Dim cogAfter As Double = Me.ValueAfter(PerfConstants.COG)
                Dim cogTJ As Double = Angles.Angle360Avg(cogBefore, cogAfter)

                Dim SOGBefore As Double = Me.ValueBefore(PerfConstants.SOG)
                Dim SOGAfter As Double = Me.ValueAfter(PerfConstants.SOG)

                Dim twdBefore As Double = Me.ValueBefore(PerfConstants.TWD)
                Dim twdAfter As Double = Me.ValueAfter(PerfConstants.TWD)
                Dim twdTJ As Double = Angles.Angle360Avg(twdBefore, twdAfter)

                'If one of the values is NaN then we cannot compute calibration leeway due to lost time
                If Double.IsNaN(hdgBefore) Or Double.IsNaN(hdgAfter) Or Double.IsNaN(BSPBefore) Or Double.IsNaN(BSPAfter) Then
                    Me.DistanceLostHDG_m = Double.NaN
                    Me.TimeLostHDGSeconds = Double.NaN
                Else
                    Me.DistanceLostHDG_m = 0

                    Me.TimeLostHDGSeconds = 0

                    ' Reference progress along the mean heading. Example: BSP 8 at 40 degrees off
                    ' hdgTJ gives 8 * 0.766 = 6.13.
                    Dim vmgBefore As Double = BSPBefore * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(hdgBefore, hdgTJ)))
                    Dim vmgAfter As Double = BSPAfter * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(hdgAfter, hdgTJ)))
                    Dim vmgVar As Double
                    Dim vmgParal As Double
                    Dim tEach As Double

                    'Calibration with HDG
                    Dim t1 As Integer = Me.iBefore0

                    ' Samples up to the tack are compared with the before reference and later ones
                    ' with the after reference; each step's shortfall times its duration in hours
                    ' adds to the distance.
                    For np = t1 + 1 To Me.iTack
                        'Do calculations for the period before tack (just vary course because the difference is before this time is negligible)
                        vmgVar = (PTS.Value(np, PerfConstants.BSP) * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(PTS.Value(np, PerfConstants.HDG), hdgTJ))))
                        ' Example: one 1 s step at 2 instead of 6.13 adds 4.13 / 3600 = 0.00115 to
                        ' the distance and 0.00115 / 6.13 = 0.000187 hours to the time, about 0.67
                        ' s after the final multiplication by 3600.
                        tEach = DateDiff(DateInterval.Second, PTS.DateTime(np - 1), PTS.DateTime(np)) / 3600
                        vmgParal = (vmgBefore - vmgVar) * tEach

                        Me.DistanceLostHDG_m += vmgParal 'Distance lost is sum of distances lost
                        ' Dividing distance lost by the reference speed turns it into time; the
                        ' guard skips a zero reference speed.
                        If Math.Abs(vmgBefore) > 0 Then Me.TimeLostHDGSeconds += vmgParal / vmgBefore 'Time lost variation is different because boat moves forward or backwards
                    Next np
                    For np = Me.iTack + 1 To Me.iAfter1
                        vmgVar = (PTS.Value(np, PerfConstants.BSP) * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(PTS.Value(np, PerfConstants.HDG), hdgTJ))))
                        tEach = DateDiff(DateInterval.Second, PTS.DateTime(np - 1), PTS.DateTime(np)) / 3600
                        vmgParal = (vmgAfter - vmgVar) * tEach

                        Me.DistanceLostHDG_m += vmgParal 'Distance lost is sum of distances lost
                        If Math.Abs(vmgAfter) > 0 Then Me.TimeLostHDGSeconds += vmgParal / vmgAfter 'Time lost variation is different because boat moves forward or backwards
                    Next np

                    ' Converts the summed distance through NM_TO_METERS and the summed hours to
                    ' seconds, each rounded to one decimal.
                    Me.DistanceLostHDG_m = Misc.MathRound(Me.DistanceLostHDG_m * NM_TO_METERS, 1)
                    Me.TimeLostHDGSeconds = Misc.MathRound(Me.TimeLostHDGSeconds * 3600, 1)
                End If

                ' The wind-based version also needs averaged TWD on both sides, since progress is
                ' measured along the mean wind direction.
                If Double.IsNaN(hdgBefore) Or Double.IsNaN(hdgAfter) Or Double.IsNaN(BSPBefore) Or Double.IsNaN(BSPAfter) Or Double.IsNaN(twdBefore) Or Double.IsNaN(twdAfter) Then
                    Me.DistanceLost_m = Double.NaN
                    Me.TimeLostSeconds = Double.NaN
                Else
                    Me.DistanceLost_m = 0
                    Me.TimeLostSeconds = 0

                    Dim pBef As Double, pBef2 As Double, pAft As Double, pAft2 As Double
                    Dim vmgBef As Double, vmgAft As Double

                    ' Angles to the mean wind direction; absolute values keep the reference
                    ' progress positive whether the boat heads toward or away from the wind.
                    pBef = Math.Abs(Angles.Angle360Diff(hdgBefore, twdTJ))
                    pAft = Math.Abs(Angles.Angle360Diff(hdgAfter, twdTJ))
                    vmgBef = Math.Abs(BSPBefore * Math.Cos(Angles.DegToRad(pBef)))
                    vmgAft = Math.Abs(BSPAfter * Math.Cos(Angles.DegToRad(pAft)))

                    Dim vmgVar As Double
                    Dim vmgParal As Double
                    Dim tEach As Double

                    Dim t1 As Integer = Me.iBefore0

                    For np = t1 + 1 To Me.iTack
                        ' Per-sample progress is also absolute, so a sample pointing straight
                        ' across the wind contributes zero progress and the full reference as
                        ' loss.
                        vmgVar = Math.Abs(PTS.Value(np, PerfConstants.BSP) * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(PTS.Value(np, PerfConstants.HDG), twdTJ))))
                        pBef2 = Angles.Angle360Diff(CDbl(PTS.Value(np, PerfConstants.HDG)), twdTJ)

                        tEach = DateDiff(DateInterval.Second, PTS.DateTime(np - 1), PTS.DateTime(np)) / 3600
                        vmgParal = (vmgBef - vmgVar) * tEach

                        Me.DistanceLost_m += vmgParal 'Distance lost is sum of distances lost
                        If Math.Abs(vmgBef) > 0 Then Me.TimeLostSeconds += vmgParal / vmgBef 'Time lost variation is different because boat moves forward or backwards
                    Next np
                    For np = Me.iTack + 1 To Me.iAfter1
                        vmgVar = Math.Abs(PTS.Value(np, PerfConstants.BSP) * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(PTS.Value(np, PerfConstants.HDG), twdTJ))))
                        pAft2 = Angles.Angle360Diff(CDbl(PTS.Value(np, PerfConstants.HDG)), twdTJ)

                        tEach = DateDiff(DateInterval.Second, PTS.DateTime(np - 1), PTS.DateTime(np)) / 3600
                        vmgParal = (vmgAft - vmgVar) * tEach

                        Me.DistanceLost_m += vmgParal 'Distance lost is sum of distances lost
                        If Math.Abs(vmgAft) > 0 Then Me.TimeLostSeconds += vmgParal / vmgAft 'Time lost variation is different because boat moves forward or backwards
                    Next np

                    Me.DistanceLost_m = Misc.MathRound(Me.DistanceLost_m * NM_TO_METERS, 1)
                    Me.TimeLostSeconds = Misc.MathRound(Me.TimeLostSeconds * 3600, 1)
                End If

                ' GPS version using SOG along the mean COG; it needs averaged COG and SOG on both
                ' sides.
                If Double.IsNaN(cogBefore) Or Double.IsNaN(cogAfter) Or Double.IsNaN(SOGBefore) Or Double.IsNaN(SOGAfter) Then
                    Me.DistanceLostGPS_m = Double.NaN
                    Me.TimeLostGPSSeconds = Double.NaN
                Else
                    Me.DistanceLostGPS_m = 0
                    Me.TimeLostGPSSeconds = 0

                    Dim vmgBefore As Double = SOGBefore * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(cogBefore, cogTJ)))
                    Dim vmgAfter As Double = SOGAfter * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(cogAfter, cogTJ)))

                    'GPS Speed calibration
                    Dim t1 As Integer = Me.iBefore0

                    For np = t1 + 1 To Me.iTack
                        'Do calculations for the period before tack (just vary course because the difference is before this time is negligible)
                        Dim vmgVar As Double = (PTS.Value(np, PerfConstants.SOG) * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(PTS.Value(np, PerfConstants.COG), cogTJ))))
                        Dim tEach As Double = DateDiff(DateInterval.Second, PTS.DateTime(np - 1), PTS.DateTime(np)) / 3600
                        Dim vmgParal As Double = (vmgBefore - vmgVar) * tEach

                        Me.DistanceLostGPS_m += vmgParal 'Distance lost is sum of distances lost
                        If Math.Abs(vmgBefore) > 0 Then Me.TimeLostGPSSeconds += vmgParal / vmgBefore 'Time lost variation is different because boat moves forward or backwards
                    Next np
                    Dim t As Integer = Me.iTack
                    ' After the tack, samples with NaN progress are skipped and the next valid
                    ' sample covers the whole gap since t, the last one used. Example: valid at 1
                    ' s, NaN at 2 s, valid at 3 s gives one 2 s step. Steps of effectively zero
                    ' duration are also skipped.
                    For np = Me.iTack + 1 To Me.iAfter1
                        Dim vmgVar As Double = (PTS.Value(np, PerfConstants.SOG) * Math.Cos(Angles.DegToRad(Angles.Angle360Diff(PTS.Value(np, PerfConstants.COG), cogTJ))))
                        If Not Double.IsNaN(vmgVar) Then
                            Dim tEach As Double = DateDiff(DateInterval.Second, PTS.DateTime(t), PTS.DateTime(np)) / 3600
                            If tEach >= 0.00000001 Then
                                t = np
                                Dim vmgParal As Double = (vmgAfter - vmgVar) * tEach

                                Me.DistanceLostGPS_m += vmgParal 'Distance lost is sum of distances lost
                                If Math.Abs(vmgAfter) > 0 Then Me.TimeLostGPSSeconds += vmgParal / vmgAfter 'Time lost variation is different because boat moves forward or backwards
                            End If
                        End If
                    Next np

                    Me.DistanceLostGPS_m = Misc.MathRound(Me.DistanceLostGPS_m * NM_TO_METERS, 1)
                    Me.TimeLostGPSSeconds = Misc.MathRound(Me.TimeLostGPSSeconds * 3600, 1)
                End If

                ' CalculateRotations writes rotation rates into the caller's data over the
                ' manoeuvre range; its message is appended and does not change the return value.
                Dim errMsgRotations As String = Me.CalculateRotations(PTS)
                If errMsgRotations <> "" Then Me.ErrMsg &= SEP2 & errMsgRotations

                Try
                    ' A missing variable throws from the dictionary indexer and sets the minimum
                    ' to 0.
                    Me.BSP_Min = Math.Min(Me.dcAvgBefore(PerfConstants.BSP).GetMin(), Math.Min(Me.dcAvgDuring(PerfConstants.BSP).GetMin(), Me.dcAvgAfter(PerfConstants.BSP).GetMin()))
                Catch ex As Exception
                    Me.BSP_Min = 0
                End Try
                Try
                    Me.SOG_Min = Math.Min(Me.dcAvgBefore(PerfConstants.SOG).GetMin(), Math.Min(Me.dcAvgDuring(PerfConstants.SOG).GetMin(), Me.dcAvgAfter(PerfConstants.SOG).GetMin()))
                Catch ex As Exception
                    Me.SOG_Min = 0
                End Try
                Try
                    If Me.IsTack Then
                        Me.VMG_Min = Math.Min(Me.dcAvgBefore(PerfConstants.BSPTargetUpwind).GetMin(), Math.Min(Me.dcAvgDuring(PerfConstants.BSPTargetUpwind).GetMin(), Me.dcAvgAfter(PerfConstants.BSPTargetUpwind).GetMin()))
                    Else
                        Me.VMG_Min = Math.Max(Me.dcAvgBefore(PerfConstants.BSPTargetUpwind).GetMax(), Math.Max(Me.dcAvgDuring(PerfConstants.BSPTargetUpwind).GetMax(), Me.dcAvgAfter(PerfConstants.BSPTargetUpwind).GetMax()))
                    End If
                Catch ex As Exception
                    Me.VMG_Min = 0
                End Try

                'Make sure the times before and after are within range
                If PTS.GetPtIndexFromDateTime(Me.DateTimeBefore.AddSeconds(-Me.AvgTime + Me.RawDataFreq)) = -1 Then
                    Me.IsValidCalib = False
                    Me.ErrMsg = LTXT.TACKJIBE_TIME_POINTS_BEFORE_NOT_ON_TRACK
                    Me.AddErrCode(TackJibeErrorEnum.PointBeforeNotOnTrack)
                    Return False
                Else
                    If PTS.GetPtIndexFromDateTime(Me.DateTimeBefore) = -1 Then 'If we have the 2 before points but not the tack point 
                        Me.IsValidCalib = False
                        Me.ErrMsg = LTXT.TACKJIBE_TIME_POINTS_BEFORE_NOT_ON_TRACK
                        Me.AddErrCode(TackJibeErrorEnum.PointBeforeNotOnTrack)
                        Return False
                    End If
                End If
                ' Same check for the after window.
                If PTS.GetPtIndexFromDateTime(Me.DateTimeAfter.AddSeconds(-Me.AvgTime + Me.RawDataFreq)) = -1 Then
                    Me.IsValidCalib = False
                    Me.ErrMsg = LTXT.TACKJIBE_TIME_POINTS_AFTER_NOT_ON_TRACK_LESS_ONE_RECORD
                    Me.AddErrCode(TackJibeErrorEnum.PointAfterNotOnTrack)
                    Return False
                Else
                    If PTS.GetPtIndexFromDateTime(Me.DateTimeAfter) = -1 Then 'If we have the 2 before points but not the tack point 
                        Me.IsValidCalib = False
                        Me.ErrMsg = LTXT.TACKJIBE_TIME_POINTS_AFTER_NOT_ON_TRACK_LESS_ONE_RECORD
                        Me.AddErrCode(TackJibeErrorEnum.PointAfterNotOnTrack)
                        Return False
                    End If
                End If

                ' Set only when every step above succeeded. Early returns leave it False.
                Me.bComputationsOk = True

                Return True
            Catch ex As Exception
                ' IsValidPerf is not cleared here, but its getter already reads False.
                Me.IsValidCalib = False
                Me.ErrMsg = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Needs iBefore0 and iAfter1 from DoCalculations. It writes a heading rotation rate into
        ''' PTS for every row from iBefore0 to iAfter1, then finds where the turn starts and ends
        ''' around the tack sample and reports times, peak rates and rudder. Returns an empty string
        ''' on success, otherwise a short message.
        ''' </summary>
        Private Function CalculateRotations(ByRef PTS As clDataPoints) As String
            Dim idx As Integer, TackHasStarted As Boolean, TackHasEnded As Boolean
            Dim TackIStartIndex As Integer, TackIEndIndex As Integer
            Dim dclRotation As New JalneRel.clAverage(JalneRel.VariableTypeEnum.Scalar)
            Dim dclRudder As New JalneRel.clAverage(JalneRel.VariableTypeEnum.Scalar)
            Dim rmax As Double, rmax0 As Double

            Me.TimeStartRotation = Integer.MinValue
            Me.TimeEndRotation = Integer.MinValue
            Me.Rotation_Max = Double.NaN
            Me.TimeRotation_Max = Integer.MinValue
            Me.TWAEndOfRotation = Double.NaN
            Me.Rudder_Max = Double.NaN
            Me.TimeRudder_Max = Integer.MinValue

            'Get the index of the tack itself
            idx = PTS.GetPtIndexFromDateTime(Me.DateTime)
            ' Without a sample exactly at DateTime there is no reference point for the search.
            If idx < 0 Then Return "Cannot compute rotations"

            Dim Rotation_Max_Pts_Idx As Integer
            Dim Rudder_Max_Pts_Idx As Integer

            ' Rotation5 is given the definition of TWS, renamed, so it can be averaged and shown
            ' like other variables.
            If Not Me.dcPerfVars.ContainsKey(PerfConstants.Rotation5) Then
                'Make a local copy of the perfvar for this individual tack/jibe
                Dim pv As clPerfVariable = Me.dcPerfVars(PerfConstants.TWS).Copy()
                pv.Name = PerfConstants.Rotation5
                Me.dcPerfVars.Add(PerfConstants.Rotation5, pv)
            End If

            For np As Integer = Me.iBefore0 + 2 To Me.iAfter1 - 2
                Try
                    ' Rate from the heading two samples back to two samples ahead, divided by the
                    ' seconds between them. Example: a heading change of 20 degrees over 4 s gives
                    ' a magnitude of 5 deg/s.
                    PTS.Rotation(np) = Angles.Angle360Diff(PTS.Value(np - 2, PerfConstants.HDG), PTS.Value(np + 2, PerfConstants.HDG)) / DateDiff(DateInterval.Second, PTS.DateTime(np - 2), PTS.DateTime(np + 2))
                Catch ex As Exception
                    PTS.Rotation(np) = Double.NaN
                End Try
            Next np

            ' The central difference needs two samples on each side, so the window ends are set by
            ' hand: 0 at the outer rows and half the next inner value at the rows beside them.
            PTS.Rotation(Me.iBefore0) = 0 'Should replace all previous values as NaN
            PTS.Rotation(Me.iBefore0 + 1) = PTS.Rotation(Me.iBefore0 + 2) / 2
            PTS.Rotation(Me.iAfter1) = 0 'Should replace all previous values as NaN
            PTS.Rotation(Me.iAfter1 - 1) = PTS.Rotation(Me.iAfter1 - 2) / 2

            TackHasEnded = False
            ' Searches back from the tack for the first sample turning slower than 1 deg/s; the
            ' turn starts at the following sample. Example: 12, 6 and 0.5 at idx, idx-1 and idx-2
            ' give a start at idx-1.
            For np As Integer = idx To Me.iBefore0 + 2 Step -1
                If Math.Abs(PTS.Rotation(np)) < 1 Then
                    TackIStartIndex = np + 1
                    TackHasEnded = True
                    Exit For
                End If
            Next np
            If Not TackHasEnded Then
                Return "Tack has only invalid rotation"
            End If

            Me.TimeStartRotation = DateDiff(DateInterval.Second, Me.DateTime, PTS.DateTime(TackIStartIndex))

            'Compute the second for the end of tack
            TackHasStarted = False

            ' The turn ends at the last sample before the rate reaches zero or changes sign.
            ' Example: 10, 4 and -1 at idx, idx+1 and idx+2 end it at idx+1. A NaN rate makes the
            ' product comparison False, so NaN does not end the turn.
            For np As Integer = idx + 1 To Me.iAfter1
                If PTS.Rotation(np - 1) * PTS.Rotation(np) <= 0 Then 'This means the one or other is null or they are of different signs
                    TackIEndIndex = np - 1
                    TackHasStarted = True
                    Exit For
                End If
            Next np

            If Not TackHasStarted Then
                Return "Tack has no change in rotation rate"
            End If

            If TackIStartIndex > TackIEndIndex Then
                Return "Tack Start later than Tack End ???"
            End If

            Me.TimeEndRotation = DateDiff(DateInterval.Second, Me.DateTime, PTS.DateTime(TackIEndIndex))

            ' Sentinels below any absolute value, so the first sample with a number becomes the
            ' initial peak.
            rmax = -10000
            rmax0 = -10000
            For np As Integer = TackIStartIndex To TackIEndIndex
                dclRotation.AddValue(PTS.Rotation(np))
                If rmax0 < Math.Abs(PTS.Rotation(np)) Then
                    rmax0 = Math.Abs(PTS.Rotation(np))
                    Rotation_Max_Pts_Idx = np
                End If
                dclRudder.AddValue(CDbl(PTS.Value(np, PerfConstants.iRudder)))
                If rmax < Math.Abs(PTS.Value(np, PerfConstants.iRudder)) Then
                    rmax = Math.Abs(PTS.Value(np, PerfConstants.iRudder))
                    Rudder_Max_Pts_Idx = np
                End If
            Next np
            If rmax > -1000 Then Me.TimeRudder_Max = CInt(DateDiff(DateInterval.Second, Me.DateTime, PTS.DateTime(Rudder_Max_Pts_Idx)))
            If rmax0 > -1000 Then Me.TimeRotation_Max = DateDiff(DateInterval.Second, Me.DateTime, PTS.DateTime(Rotation_Max_Pts_Idx))

            Dim rutrot0 As Double = dclRudder.GetMin
            Dim rutrot1 As Double = dclRudder.GetMax
            ' Keeps the signed extreme with the larger magnitude. Example: minimum -12 and maximum
            ' 5 give -12. Rotation_Max below uses the same rule.
            Me.Rudder_Max = CDbl(IIf(Math.Abs(rutrot0) < Math.Abs(rutrot1), rutrot1, rutrot0))

            ' TWA at the last sample of the turn, as an absolute value.
            Me.TWAEndOfRotation = Math.Abs(PTS.TWA(TackIEndIndex))

            rutrot0 = dclRotation.GetMin
            rutrot1 = dclRotation.GetMax
            Me.Rotation_Max = CDbl(IIf(Math.Abs(rutrot0) < Math.Abs(rutrot1), rutrot1, rutrot0))

            Return "" 'No error
        End Function

#End Region

#Region "Extra variables for TJ calibration graph - 2009-04-26"

        ''' <summary>
        ''' Adds averages for extra variable names over the before and after windows. Those windows
        ''' come from DateTimeBefore, DateTimeAfter and AvgTime by closest-point lookup, not from
        ''' the stored indexes. Results go into dcPerfVars and the before/after value dictionaries
        ''' that DoCalculations created, replacing existing entries and rounding one decimal finer
        ''' than DoCalculations.
        ''' </summary>
        Public Sub CalculateExtraTJCalibVars(ByVal PTS As clDataPoints, ByVal vars As List(Of String), ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable), ByVal DataPoints_ As clDataPoints)

            If IsNothing(vars) OrElse vars.Count = 0 Then Exit Sub

            ' Any exception ends the loop silently; variables handled before it keep their new
            ' values.
            Try
                Dim av As JalneRel.clAverage
                Dim idxB0 As Integer = -1, idxB1 As Integer = -1
                Dim idxA0 As Integer = -1, idxA1 As Integer = -1
                ' Each window runs from the closest point after its start to the closest point
                ' before its end; a missing or inverted window ends the call with nothing written.
                idxB0 = PTS.GetClosestPointIndexAfter(Me.DateTimeBefore.AddSeconds(-Me.AvgTime))
                idxB1 = PTS.GetClosestPointIndexBefore(Me.DateTimeBefore)
                idxA0 = PTS.GetClosestPointIndexAfter(Me.DateTimeAfter.AddSeconds(-Me.AvgTime))
                idxA1 = PTS.GetClosestPointIndexBefore(Me.DateTimeAfter)
                If idxB0 = -1 OrElse idxB1 = -1 OrElse idxB0 > idxB1 Then Exit Sub
                If idxA0 = -1 OrElse idxA1 = -1 OrElse idxA0 > idxA1 Then Exit Sub

                For t As Integer = 0 To vars.Count - 1
                    ' Names absent from the supplied definitions are skipped; the others are
                    ' registered in dcPerfVars if not already there.
                    If dcPerfVars_.ContainsKey(vars(t)) Then
                        If Not Me.dcPerfVars.ContainsKey(vars(t)) Then
                            Me.dcPerfVars.Add(vars(t), dcPerfVars_(vars(t)))
                        End If
                        Dim pv As clPerfVariable = dcPerfVars_(vars(t))
                        If pv.IsNumeric() Then
                            Dim v1 As Double, v2 As Double
                            Select Case pv.VariableType
                                Case PerfVarTypeEnum.Angle360
                                    av = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle360)
                                Case PerfVarTypeEnum.Angle180
                                    av = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle180)
                                Case Else
                                    av = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Scalar)
                            End Select
                            For tt As Integer = idxB0 To idxB1
                                av.AddValue(CDbl(PTS.Value(tt, pv.Name)))
                            Next tt
                            ' Example: a variable with 1 decimal is stored with 2.
                            v1 = Misc.MathRound(av.GetAverage(), pv.Decimals + 1)
                            If Me.dcVarAvgBefore.ContainsKey(pv.Name) Then Me.dcVarAvgBefore.Remove(pv.Name)
                            Me.dcVarAvgBefore.Add(pv.Name, v1)
                            ' The same accumulator is cleared and reused for the after window.
                            av.Reset()
                            For tt As Integer = idxA0 To idxA1
                                av.AddValue(CDbl(PTS.Value(tt, pv.Name)))
                            Next tt
                            v2 = Misc.MathRound(av.GetAverage(), pv.Decimals + 1)
                            If Me.dcVarAvgAfter.ContainsKey(pv.Name) Then Me.dcVarAvgAfter.Remove(pv.Name)
                            Me.dcVarAvgAfter.Add(pv.Name, v2)
                        End If
                    End If
                Next t
            Catch ex As Exception
                'Do nothing
            End Try
        End Sub

#End Region

#Region "Auto-detect wands"

        ''' <summary>
        ''' Looks for averaging windows of AvgTime seconds, nearest the tack, whose spread in BSP,
        ''' heading, TWA and the BSPTargetUpwindPctg_DELTA column stays within the option limits.
        ''' The before search steps back from the tack and the after search steps forward, both
        ''' bounded by TimeSpan. On success it moves the window indexes, DateTimeBefore,
        ''' DateTimeAfter and the matching second counts; averages are not recomputed here.
        ''' </summary>
        Public Function AutoDetectWands(ByVal pts_ As clDataPoints, ByVal opt As clMnvAutoWandOptions) As clResult

            Dim res As New clResult

            Try

                ' Missing options fall back to a default instance.
                If IsNothing(opt) Then
                    opt = New clMnvAutoWandOptions
                End If
                If Not opt.HasAutoDetectWand Then
                    res.result = False
                    res.message = "Auto-detect wand disabled."
                    Return res
                End If

                ' Resolves the tack sample when it is not set yet; an unmatched time ends in the
                ' catch with that message.
                If Me.iTack < 0 Then
                    Me.iTack = pts_.GetPtIndexFromDateTime(Me.DateTime)
                    If Me.iTack < 0 Then Throw New Exception("Cannot find tack index")
                End If

                ' Tacks use the upwind limits and jibes the downwind ones for every threshold
                ' below.
                Dim TimeSpan As Integer = IIf(Me.IsTack, opt.MaxAutoDetectTimeSec_Up, opt.MaxAutoDetectTimeSec_Dn)
                Dim hdgTack As Double = pts_.Value(Me.iTack, PerfConstants.HDG)
                Dim recordok As Boolean = False
                Dim iBef1, iBef0, iAft0, iAft1 As Integer
                Dim maxBSP_Avg As Double = IIf(Me.IsTack, opt.BSPVariation_Up, opt.BSPVariation_Dn)
                Dim maxHDG_Avg As Double = IIf(Me.IsTack, opt.HDGVariation_Up, opt.HDGVariation_Dn) 'degrees
                Dim maxTWA_Avg As Double = IIf(Me.IsTack, opt.TWAVariation_Up, opt.TWAVariation_Dn) 'degrees
                Dim maxVmg_Avg As Double = IIf(Me.IsTack, opt.VmgPctgVariation_Up, opt.VmgPctgVariation_Dn)
                Dim cbsp_count As Integer = 0
                Dim chdg_count As Integer = 0, ctwa_count As Integer = 0, cvmg_count As Integer = 0

                Dim bsp0 As Double
                Dim bsp1 As Double
                Dim hdg0 As Double
                Dim hdg1 As Double
                Dim twa0 As Double
                Dim twa1 As Double
                Dim vmg0 As Double
                Dim vmg1 As Double

                Dim hdgCrossesNorth As Boolean

                Dim BSP_Delta As Double
                Dim HDG_Delta As Double
                Dim TWA_Delta As Double
                Dim VmgPctg_Delta As Double

                'Find the points/averages before the tack/jibe
                iBef0 = pts_.GetClosestPointIndexBefore(Me.DateTime.AddSeconds(-Me.AvgTime))

                ' Candidate windows start at the closest point before DateTime minus AvgTime and
                ' move back one sample at a time. Example: AvgTime 10 and TimeSpan 60 first test
                ' roughly T-10..T and stop once the start is more than 60 s before the tack.
                Do While iBef0 >= 0 AndAlso DateDiff(DateInterval.Second, pts_.DateTime(iBef0), Me.DateTime) <= TimeSpan
                    iBef1 = pts_.GetClosestPointIndexBefore(pts_.DateTime(iBef0).AddSeconds(Me.AvgTime))
                    If iBef1 <> -1 Then 'Found it

                        'Return immediatly if points outside the tack were detected.
                        If pts_.DatapointType(iBef0) = DatapointTypeEnum.Tack Or pts_.DatapointType(iBef0) = DatapointTypeEnum.Jibe Or pts_.DatapointType(iBef0) = DatapointTypeEnum.BotMark Or pts_.DatapointType(iBef0) = DatapointTypeEnum.TopMark Then
                            ' A window starting on a sample marked as a tack, jibe or mark ends
                            ' the search with result False. The appended spreads are those of the
                            ' previous candidate, or 0 on the first.
                            res.result = False
                            If pts_.DatapointType(iBef0) = DatapointTypeEnum.Tack Or pts_.DatapointType(iBef0) = DatapointTypeEnum.Jibe Then
                                res.message = "Unable to detect wands: outside limits are a tack/jibe"
                            Else
                                res.message = "Unable to detect wands: outside limits are a mark/finish line"
                            End If
                            If opt.LimitVariation_BSP Then res.message &= vbCrLf & String.Format("The maximum quick change in BSP was exceeded: +/- {0:0.00}", Math.Round(BSP_Delta, 2))
                            If opt.LimitVariation_HDG Then res.message &= vbCrLf & String.Format("The maximum quick change in heading variation was exceeded: {0:0.00}", Math.Round(HDG_Delta, 2))
                            If opt.LimitVariation_TWA Then res.message &= vbCrLf & String.Format("The maximum quick change in TWA was exceeded: +/- {0:0.00}", Math.Round(TWA_Delta, 2))
                            If opt.LimitVariation_VmgPctg Then res.message &= vbCrLf & String.Format("The maximum quick change in %VMG/Polar was exceeded: +/- {0:0.00}", Math.Round(VmgPctg_Delta, 2))
                            Return res
                        End If

                        ' Spreads are reset for each candidate; each enabled check then replaces
                        ' its value with this window's spread.
                        BSP_Delta = 10000
                        HDG_Delta = 10000
                        TWA_Delta = 10000
                        VmgPctg_Delta = 10000
                        hdgCrossesNorth = False

                        ' Headings below 90 and above 270 in the same window mean it crosses
                        ' north.
                        If opt.LimitVariation_HDG Then
                            Dim hdgcountlow As Integer = 0
                            Dim hdgcounthigh As Integer = 0
                            For np As Integer = iBef0 To iBef1
                                If Not pts_.IsNan(np, PerfConstants.HDG) Then
                                    If pts_.Value(np, PerfConstants.HDG) < 90 Then hdgcountlow += 1
                                    If pts_.Value(np, PerfConstants.HDG) > 270 Then hdgcounthigh += 1
                                End If
                            Next np
                            If hdgcountlow > 0 And hdgcounthigh > 0 Then hdgCrossesNorth = True
                        End If

                        Dim x As Double
                        hdg0 = pts_.Value(iBef0, PerfConstants.HDG)
                        ' When it does, headings above 220 are shifted down by 360 so the spread
                        ' is measured across north. Example: 350 and 10 become -10 and 10, a
                        ' spread of 20 instead of 340.
                        If hdg0 > 220 And hdgCrossesNorth Then hdg0 -= 360
                        hdg1 = hdg0
                        twa0 = pts_.Value(iBef0, PerfConstants.TWA_or_AWA)
                        twa1 = twa0
                        bsp0 = pts_.Value(iBef0, PerfConstants.BSP)
                        bsp1 = bsp0
                        vmg0 = pts_.Value(iBef0, PerfConstants.BSPTargetUpwindPctg_DELTA)
                        vmg1 = vmg0

                        ' Minimum and maximum for each enabled variable, skipping NaN samples;
                        ' disabled variables are not scanned.
                        For np As Integer = iBef0 To iBef1
                            If opt.LimitVariation_HDG Then
                                If Not pts_.IsNan(np, PerfConstants.HDG) Then
                                    x = pts_.Value(np, PerfConstants.HDG)
                                    If x > 220 And hdgCrossesNorth Then x -= 360
                                    If x < hdg0 Then hdg0 = x
                                    If x > hdg1 Then hdg1 = x
                                End If
                            End If

                            If opt.LimitVariation_BSP Then
                                If Not pts_.IsNan(np, PerfConstants.BSP) Then
                                    If pts_.Value(np, PerfConstants.BSP) < bsp0 Then bsp0 = pts_.Value(np, PerfConstants.BSP)
                                    If pts_.Value(np, PerfConstants.BSP) > bsp1 Then bsp1 = pts_.Value(np, PerfConstants.BSP)
                                End If
                            End If

                            If opt.LimitVariation_TWA Then
                                If Not pts_.IsNan(np, PerfConstants.TWA_or_AWA) Then
                                    If pts_.Value(np, PerfConstants.TWA_or_AWA) < twa0 Then twa0 = pts_.Value(np, PerfConstants.TWA_or_AWA)
                                    If pts_.Value(np, PerfConstants.TWA_or_AWA) > twa1 Then twa1 = pts_.Value(np, PerfConstants.TWA_or_AWA)
                                End If
                            End If

                            If opt.LimitVariation_VmgPctg Then
                                If Not pts_.IsNan(np, PerfConstants.BSPTargetUpwindPctg_DELTA) Then
                                    If pts_.Value(np, PerfConstants.BSPTargetUpwindPctg_DELTA) < vmg0 Then vmg0 = pts_.Value(np, PerfConstants.BSPTargetUpwindPctg_DELTA)
                                    If pts_.Value(np, PerfConstants.BSPTargetUpwindPctg_DELTA) > vmg1 Then vmg1 = pts_.Value(np, PerfConstants.BSPTargetUpwindPctg_DELTA)
                                End If
                            End If

                        Next np
                        If opt.LimitVariation_BSP Then
                            If bsp1 - bsp0 < BSP_Delta Then BSP_Delta = bsp1 - bsp0
                        End If
                        If opt.LimitVariation_HDG Then
                            If hdg1 - hdg0 < HDG_Delta Then HDG_Delta = hdg1 - hdg0
                        End If
                        If opt.LimitVariation_TWA Then
                            If twa1 - twa0 < TWA_Delta Then TWA_Delta = twa1 - twa0
                        End If
                        If opt.LimitVariation_VmgPctg Then
                            If vmg1 - vmg0 < VmgPctg_Delta Then VmgPctg_Delta = vmg1 - vmg0
                        End If

                        ' A window passes only if every enabled spread is within its limit; each
                        ' failing variable is counted for the final message.
                        recordok = True

                        If opt.LimitVariation_BSP Then
                            If BSP_Delta > maxBSP_Avg Then
                                cbsp_count += 1
                                recordok = False
                            End If
                        End If

                        If opt.LimitVariation_HDG Then
                            If HDG_Delta > maxHDG_Avg Then
                                chdg_count += 1
                                recordok = False
                            End If
                        End If

                        If opt.LimitVariation_TWA Then
                            If TWA_Delta > maxTWA_Avg Then
                                ctwa_count += 1
                                recordok = False
                            End If
                        End If

                        If opt.LimitVariation_VmgPctg Then
                            If VmgPctg_Delta > maxVmg_Avg Then
                                cvmg_count += 1
                                recordok = False
                            End If
                        End If

                        ' The first window passing all checks is the one nearest the tack. Its end
                        ' sample becomes DateTimeBefore, and TimeBeforeSeconds becomes the seconds
                        ' from it to the tack sample: a window ending at T-12 gives 12.
                        If recordok Then 'this is the first record that matches all the limits

                            Me.iBefore0 = iBef0
                            Me.iBefore1 = iBef1

                            Me._DateTimeBefore = pts_.DateTime(Me.iBefore1)
                            Me.TimeBeforeSeconds = CInt(DateDiff(DateInterval.Second, pts_.DateTime(Me.iBefore1), pts_.DateTime(Me.iTack)))

                            Exit Do

                        End If

                    End If

                    ' Moving the start back one sample takes the next candidate further from the
                    ' tack.
                    iBef0 -= 1

                Loop

                ' The message names the enabled variable that failed most often, ties going to
                ' BSP, then heading, TWA and VMG; the spread shown is from the last candidate.
                ' Example: BSP failing 3 times and heading 5 times reports heading.
                If Not recordok Then 'Is valid = False

                    res.message = String.Format("No Valid record found within {0} seconds", TimeSpan) & vbCrLf
                    If opt.LimitVariation_BSP And cbsp_count >= chdg_count And cbsp_count >= ctwa_count And cbsp_count >= cvmg_count Then
                        res.message &= String.Format("The maximum quick change in BSP was exceeded: {0:0.00} instead of {1:0.00}", Math.Round(BSP_Delta, 2), maxBSP_Avg)
                    ElseIf opt.LimitVariation_HDG And chdg_count >= cbsp_count And chdg_count >= ctwa_count And chdg_count >= cvmg_count Then
                        res.message &= String.Format("The maximum quick change in heading was exceeded: variation of {0:0.00} instead of {1:0.00}", Math.Round(HDG_Delta, 2), maxHDG_Avg)
                    ElseIf opt.LimitVariation_TWA And ctwa_count >= cbsp_count And ctwa_count >= chdg_count And ctwa_count >= cvmg_count Then
                        res.message &= String.Format("The maximum quick change in TWA was exceeded: {0:0.00} instead of {1:0.00}", Math.Round(TWA_Delta, 2), maxTWA_Avg)
                    ElseIf opt.LimitVariation_VmgPctg Then
                        res.message &= String.Format("The maximum quick change in %VMG/Polar was exceeded: {0:0.00} instead of {1:0.00}", Math.Round(VmgPctg_Delta, 2), maxVmg_Avg)
                    Else
                        res.message &= "Variation limits not informed in Auto-detect wand objects. Limit must be set for each variable."
                    End If

                    Return res
                End If

                'Find the points/averages after the tack/jibe

                cbsp_count = 0
                ' Counters and the pass flag are cleared so the after search reports its own
                ' failures.
                chdg_count = 0
                ctwa_count = 0
                cvmg_count = 0

                recordok = False

                ' The after search starts at the tack sample and moves forward one sample per
                ' candidate.
                iAft0 = Me.iTack

                Do While iAft0 < pts_.NumDataPoints AndAlso DateDiff(DateInterval.Second, Me.DateTime, pts_.DateTime(iAft1)) <= TimeSpan
                    iAft1 = pts_.GetClosestPointIndexBefore(pts_.DateTime(iAft0).AddSeconds(Me.AvgTime))
                    If iAft1 <> -1 Then 'Found it

                        'Return immediatly if points outside the tack were detected.
                        If pts_.DatapointType(iAft1) = DatapointTypeEnum.Tack Or pts_.DatapointType(iAft1) = DatapointTypeEnum.Jibe Or pts_.DatapointType(iAft1) = DatapointTypeEnum.BotMark Or pts_.DatapointType(iAft1) = DatapointTypeEnum.TopMark Then
                            ' On the after side it is the window's end sample that is checked for
                            ' tack, jibe or mark types.
                            res.result = False
                            If pts_.DatapointType(iAft1) = DatapointTypeEnum.Tack Or pts_.DatapointType(iAft1) = DatapointTypeEnum.Jibe Then
                                res.message = "Unable to detect wands: outside limits are a tack/jibe"
                            Else
                                res.message = "Unable to detect wands: outside limits are a mark/finish line"
                            End If
                            If opt.LimitVariation_BSP Then res.message &= vbCrLf & String.Format("The maximum quick change in BSP was exceeded: +/- {0:0.00}", Math.Round(BSP_Delta, 2))
                            If opt.LimitVariation_HDG Then res.message &= vbCrLf & String.Format("The maximum quick change in heading variation was exceeded: {0:0.00}", Math.Round(HDG_Delta, 2))
                            If opt.LimitVariation_TWA Then res.message &= vbCrLf & String.Format("The maximum quick change in TWA was exceeded: +/- {0:0.00}", Math.Round(TWA_Delta, 2))
                            If opt.LimitVariation_VmgPctg Then res.message &= vbCrLf & String.Format("The maximum quick change in %VMG/Polar was exceeded: +/- {0:0.00}", Math.Round(VmgPctg_Delta, 2))
                            Return res
                        End If

                        BSP_Delta = 10000
                        HDG_Delta = 10000
                        TWA_Delta = 10000
                        VmgPctg_Delta = 10000
                        hdgCrossesNorth = False

                        If opt.LimitVariation_HDG Then
                            Dim hdgcountlow As Integer = 0
                            Dim hdgcounthigh As Integer = 0
                            For np As Integer = iAft0 To iAft1
                                If Not pts_.IsNan(np, PerfConstants.HDG) Then
                                    If pts_.Value(np, PerfConstants.HDG) < 90 Then hdgcountlow += 1
                                    If pts_.Value(np, PerfConstants.HDG) > 270 Then hdgcounthigh += 1
                                End If
                            Next np
                            If hdgcountlow > 0 And hdgcounthigh > 0 Then hdgCrossesNorth = True
                        End If

                        Dim x As Double
                        hdg0 = pts_.Value(iAft0, PerfConstants.HDG)
                        If hdg0 > 220 And hdgCrossesNorth Then hdg0 -= 360
                        hdg1 = hdg0
                        twa0 = pts_.Value(iAft0, PerfConstants.TWA_or_AWA)
                        twa1 = twa0
                        bsp0 = pts_.Value(iAft0, PerfConstants.BSP)
                        bsp1 = bsp0
                        vmg0 = pts_.Value(iAft0, PerfConstants.BSPTargetUpwindPctg_DELTA)
                        vmg1 = vmg0
                        For np As Integer = iAft0 To iAft1

                            If opt.LimitVariation_HDG Then
                                If Not pts_.IsNan(np, PerfConstants.HDG) Then
                                    x = pts_.Value(np, PerfConstants.HDG)
                                    If x > 220 And hdgCrossesNorth Then x -= 360
                                    If x < hdg0 Then hdg0 = x
                                    If x > hdg1 Then hdg1 = x
                                End If
                            End If

                            If opt.LimitVariation_BSP Then
                                If Not pts_.IsNan(np, PerfConstants.BSP) Then
                                    If pts_.Value(np, PerfConstants.BSP) < bsp0 Then bsp0 = pts_.Value(np, PerfConstants.BSP)
                                    If pts_.Value(np, PerfConstants.BSP) > bsp1 Then bsp1 = pts_.Value(np, PerfConstants.BSP)
                                End If
                            End If

                            If opt.LimitVariation_TWA Then
                                If Not pts_.IsNan(np, PerfConstants.TWA_or_AWA) Then
                                    If pts_.Value(np, PerfConstants.TWA_or_AWA) < twa0 Then twa0 = pts_.Value(np, PerfConstants.TWA_or_AWA)
                                    If pts_.Value(np, PerfConstants.TWA_or_AWA) > twa1 Then twa1 = pts_.Value(np, PerfConstants.TWA_or_AWA)
                                End If
                            End If

                            If opt.LimitVariation_VmgPctg Then
                                If Not pts_.IsNan(np, PerfConstants.BSPTargetUpwindPctg_DELTA) Then
                                    If pts_.Value(np, PerfConstants.BSPTargetUpwindPctg_DELTA) < vmg0 Then vmg0 = pts_.Value(np, PerfConstants.BSPTargetUpwindPctg_DELTA)
                                    If pts_.Value(np, PerfConstants.BSPTargetUpwindPctg_DELTA) > vmg1 Then vmg1 = pts_.Value(np, PerfConstants.BSPTargetUpwindPctg_DELTA)
                                End If
                            End If

                        Next np
                        If opt.LimitVariation_BSP Then
                            If bsp1 - bsp0 < BSP_Delta Then BSP_Delta = bsp1 - bsp0
                        End If
                        If opt.LimitVariation_HDG Then
                            If hdg1 - hdg0 < HDG_Delta Then HDG_Delta = hdg1 - hdg0
                        End If
                        If opt.LimitVariation_TWA Then
                            If twa1 - twa0 < TWA_Delta Then TWA_Delta = twa1 - twa0
                        End If
                        If opt.LimitVariation_VmgPctg Then
                            If vmg1 - VMG_Min < VmgPctg_Delta Then VmgPctg_Delta = vmg1 - vmg0
                        End If

                        recordok = True

                        If opt.LimitVariation_BSP Then
                            If BSP_Delta > maxBSP_Avg Then
                                cbsp_count += 1
                                recordok = False
                            End If
                        End If

                        If opt.LimitVariation_HDG Then
                            If HDG_Delta > maxHDG_Avg Then
                                chdg_count += 1
                                recordok = False
                            End If
                        End If

                        If opt.LimitVariation_TWA Then
                            If TWA_Delta > maxTWA_Avg Then
                                ctwa_count += 1
                                recordok = False
                            End If
                        End If

                        If opt.LimitVariation_VmgPctg Then
                            If VmgPctg_Delta > maxVmg_Avg Then
                                cvmg_count += 1
                                recordok = False
                            End If
                        End If

                        ' The nearest passing window after the tack becomes the after window;
                        ' TimeAfterSeconds is the seconds from the tack sample to its end.
                        If recordok Then 'this is the first record that matches all the limits

                            Me.iAfter0 = iAft0
                            Me.iAfter1 = iAft1

                            Me._DateTimeAfter = pts_.DateTime(Me.iAfter1)
                            Me.TimeAfterSeconds = CInt(DateDiff(DateInterval.Second, pts_.DateTime(Me.iTack), pts_.DateTime(Me.iAfter1)))

                            Exit Do
                        End If
                    End If
                    ' Moving the start forward one sample takes the next candidate further from
                    ' the tack.
                    iAft0 += 1

                Loop

                ' Same message selection as for the before search.
                If Not recordok Then 'Is valid = False

                    res.message = String.Format("No Valid record found within {0} seconds", TimeSpan) & vbCrLf
                    If opt.LimitVariation_BSP And cbsp_count >= chdg_count And cbsp_count >= ctwa_count And cbsp_count >= cvmg_count Then
                        res.message &= String.Format("The maximum quick change in BSP was exceeded: {0:0.00} instead of {1:0.00}", Math.Round(BSP_Delta, 2), maxBSP_Avg)
                    ElseIf opt.LimitVariation_HDG And chdg_count >= cbsp_count And chdg_count >= ctwa_count And chdg_count >= cvmg_count Then
                        res.message &= String.Format("The maximum quick change in heading was exceeded: variation of {0:0.00} instead of {1:0.00}", Math.Round(HDG_Delta, 2), maxHDG_Avg)
                    ElseIf opt.LimitVariation_TWA And ctwa_count >= cbsp_count And ctwa_count >= chdg_count And ctwa_count >= cvmg_count Then
                        res.message &= String.Format("The maximum quick change in TWA was exceeded: {0:0.00} instead of {1:0.00}", Math.Round(TWA_Delta, 2), maxTWA_Avg)
                    ElseIf opt.LimitVariation_VmgPctg Then
                        res.message &= String.Format("The maximum quick change in %VMG/Polar was exceeded: {0:0.00} instead of {1:0.00}", Math.Round(VmgPctg_Delta, 2), maxVmg_Avg)
                    Else
                        res.message &= "Variation limits not informed in Auto-detect wand objects. Limit must be set for each variable."
                    End If
                    Return res
                End If

                ' The result is True only when both sides found a passing window.
                res.result = True
                Return res

            Catch ex As Exception 'Assume false
                ' Any exception, including an unresolved tack index, becomes a False result
                ' carrying its message.
                res.message = ex.Message
                res.result = False
                Return res
            End Try

        End Function

#End Region


    End Class

End Namespace
