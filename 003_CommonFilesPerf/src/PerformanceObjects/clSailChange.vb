' Holds the measurements for one sail change. DoCalculations takes the change time and a series of
' data points, cuts three windows around that time, averages each performance variable over them,
' and records before and after values, sailing modes, tacks, sails up, wind and minimum speeds.
' The before window ends TimeBeforeSeconds ahead of the change and the after window ends
' TimeAfterSeconds past it. Each of these is AvgTime seconds long, and the gap between them is the
' during window. CalculateExtraSCCalibVars reuses the window indices that DoCalculations stores,
' so it must run after it. UpdateValidityManually can later override the outcome held in IsValid
' and ErrMsg.
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports System.Drawing

Namespace PerformanceObjects
    Public Class clSailChange

#Region "Properties"


        ''' <summary>
        ''' Qualified with System because the field itself is named DateTime. Inside this class an
        ''' unqualified DateTime in an expression, as in DoCalculations, resolves to this field, the
        ''' moment of the sail change.
        ''' </summary>
        Public DateTime As System.DateTime
        Public BoatName As String
        ''' <summary>
        ''' DoCalculations sets this to False at its start and to True only at its very end, so any
        ''' early or error return leaves it False.
        ''' </summary>
        Public bComputationsOk As Boolean
        ''' <summary>
        ''' DoCalculations starts it as True and clears it on each error return. The
        ''' "EV_WarningNoDataDuring" case keeps it True. UpdateValidityManually can override it
        ''' afterwards.
        ''' </summary>
        Public IsValid As Boolean
        ''' <summary>
        ''' Set when the time of any point from iBefore0 to iAfter1 exactly equals an entry in the
        ''' tack list. HasJibe uses the gybe list in the same way.
        ''' </summary>
        Public HasTack As Boolean = False
        Public HasJibe As Boolean = False
        ''' <summary>
        ''' Derived from the sign of the averaged TWA of each window: a negative value gives Port,
        ''' anything else gives Stbd.
        ''' </summary>
        Public TackBefore As TackEnum = TackEnum.NotDefined
        Public TackAfter As TackEnum = TackEnum.NotDefined
        ''' <summary>
        ''' DoCalculations replaces these with copies of the sails at iBefore0 (start of the before
        ''' window) and iAfter1 (end of the after window).
        ''' </summary>
        Public SailsUpBefore As New clSailsUp
        Public SailsUpAfter As New clSailsUp
        ''' <summary>
        ''' The most frequent mode among the points of the before or after window, as counted in
        ''' DoCalculations.
        ''' </summary>
        Public SailingModeBefore As SailingModeEnum = SailingModeEnum.NotDefined
        Public SailingModeAfter As SailingModeEnum = SailingModeEnum.NotDefined
        Public UpwashTableNameBefore As String = ""
        Public UpwashTableNameAfter As String = ""

        ''' <summary>
        ''' Indices into the clDataPoints series bounding the three windows: before is
        ''' iBefore0..iBefore1, during is iDuring0..iDuring1, and after is iAfter0..iAfter1. A value
        ''' of -1 means not found or not yet computed, and CalculateExtraSCCalibVars refuses to run
        ''' while any before or after bound is -1.
        ''' </summary>
        Public iBefore0 As Integer = -1
        Public iBefore1 As Integer = -1
        Public iDuring0 As Integer = -1
        Public iDuring1 As Integer = -1
        Public iAfter0 As Integer = -1
        Public iAfter1 As Integer = -1


        ''' <summary>
        ''' End of the before window (DateTime minus TimeBeforeSeconds) and end of the after window
        ''' (DateTime plus TimeAfterSeconds). Both are set by DoCalculations.
        ''' </summary>
        Private _dtTimeBeforeSail As DateTime
        Private _dtTimeAfterSail As DateTime
        Private _TimeBefore As Integer
        Private _TimeAfter As Integer
        ''' <summary>
        ''' Length in seconds of both the before and after windows. Each window ends at its boundary
        ''' time and starts AvgTime seconds earlier.
        ''' </summary>
        Public AvgTime As Integer ' avg time calculation
        ''' <summary>
        ''' Bin chosen from the supplied TWS bin array for AvgBeforeAfterTWS.
        ''' </summary>
        Public TWS_Bin As Double
        Public RawDataFreq As Integer

        ''' <summary>
        ''' Holds either a key such as "EV_ErrorInsufficientBefore", a key joined with a variable
        ''' name, or an exception message. UpdateValidityManually may add a marker at the front.
        ''' </summary>
        Public ErrMsg As String = ""

        ''' <summary>
        ''' These stay NaN until DoCalculations runs. They become 0 when the matching variable is
        ''' not among the tracked ones, because the dictionary lookup then throws.
        ''' </summary>
        Public BSP_Min As Double = Double.NaN
        Public SOG_Min As Double = Double.NaN
        Public VMG_Min As Double = Double.NaN

        ''' <summary>
        ''' Variables tracked by this change, keyed by name. DoCalculations fills it only with names
        ''' from PerfConstants.SAILCHANGE_PERF_VARS that appear in the supplied dictionary, and
        ''' CalculateExtraSCCalibVars can add more.
        ''' </summary>
        Public dcPerfVars As New Dictionary(Of String, clPerfVariable)


        ''' <summary>
        ''' One accumulator per tracked variable and per window, rebuilt by DoCalculations. Text
        ''' variables get accumulators that are never fed.
        ''' </summary>
        Private dcPerfVars_AvgBefore As New Dictionary(Of String, clAverage)
        Private dcPerfVars_AvgDuring As New Dictionary(Of String, clAverage)
        Private dcPerfVars_AvgAfter As New Dictionary(Of String, clAverage)

        ''' <summary>
        ''' Per-variable result of each window. Numeric variables hold the rounded average, and text
        ''' variables hold the raw value at the first point of the window.
        ''' </summary>
        Private dcValues_Before As New Dictionary(Of String, Double)
        Private dcValues_After As New Dictionary(Of String, Double)

        ''' <summary>
        ''' Mean of the before and after TWD and TWS results, each passed through Misc.MathRound
        ''' with one decimal.
        ''' </summary>
        Public AvgBeforeAfterTWD As Double = Double.NaN
        Public AvgBeforeAfterTWS As Double = Double.NaN

        Public RaceLeg As String = ""

        Public bSwapBeforeAfter As Boolean = False

#End Region

#Region "Functions"

        ''' <summary>
        ''' Builds a new instance carrying only the timing settings, the boundary times and IsValid.
        ''' ErrMsg, the indices, the results and the dictionaries are left at their defaults.
        ''' </summary>
        Public Function CloneProperties() As clSailChange
            CloneProperties = New clSailChange

            With CloneProperties
                .DateTime = Me.DateTime
                ._dtTimeBeforeSail = Me._dtTimeBeforeSail
                ._dtTimeAfterSail = Me._dtTimeAfterSail
                .TimeBeforeSeconds = Me.TimeBeforeSeconds
                .TimeAfterSeconds = Me.TimeAfterSeconds
                .AvgTime = Me.AvgTime
                .IsValid = Me.IsValid
            End With
        End Function

        ''' <summary>
        ''' Reverse of CloneProperties, but it also takes ErrMsg. A Nothing argument leaves this
        ''' instance unchanged.
        ''' </summary>
        Public Sub InheritPropertiesFrom(ByVal sc_ As clSailChange)

            If Not IsNothing(sc_) Then
                With sc_
                    Me.DateTime = .DateTime
                    Me._dtTimeBeforeSail = ._dtTimeBeforeSail
                    Me._dtTimeAfterSail = ._dtTimeAfterSail
                    Me.TimeBeforeSeconds = .TimeBeforeSeconds
                    Me.TimeAfterSeconds = .TimeAfterSeconds
                    Me.AvgTime = .AvgTime
                    Me.IsValid = .IsValid
                    Me.ErrMsg = .ErrMsg
                End With
            End If
        End Sub

        ''' <summary>
        ''' Copies every result field into a new instance. The averaging accumulators are not
        ''' carried over, so AvgBefore, AvgDuring and AvgAfter return Nothing on the copy.
        ''' </summary>
        Public Function Copy() As clSailChange
            Copy = New clSailChange
            With Copy
                .DateTime = Me.DateTime
                .BoatName = Me.BoatName
                .bComputationsOk = Me.bComputationsOk
                .IsValid = Me.IsValid
                .HasTack = Me.HasTack
                .HasJibe = Me.HasJibe
                .TackBefore = Me.TackBefore
                .TackAfter = Me.TackAfter
                ' clSailsUp is a class, so the copy shares the same objects as this instance
                ' rather than holding its own.
                .SailsUpBefore = Me.SailsUpBefore
                .SailsUpAfter = Me.SailsUpAfter
                .SailingModeBefore = Me.SailingModeBefore
                .SailingModeAfter = Me.SailingModeAfter
                .UpwashTableNameBefore = Me.UpwashTableNameBefore
                .UpwashTableNameAfter = Me.UpwashTableNameAfter
                .iBefore0 = Me.iBefore0
                .iBefore1 = Me.iBefore1
                .iDuring0 = Me.iDuring0
                .iDuring1 = Me.iDuring1
                .iAfter0 = Me.iAfter0
                .iAfter1 = Me.iAfter1
                ._dtTimeBeforeSail = Me._dtTimeBeforeSail
                ._dtTimeAfterSail = Me._dtTimeAfterSail
                .TimeBeforeSeconds = Me.TimeBeforeSeconds
                .TimeAfterSeconds = Me.TimeAfterSeconds
                .AvgTime = Me.AvgTime
                .IsValid = Me.IsValid
                .TWS_Bin = Me.TWS_Bin
                .RawDataFreq = Me.RawDataFreq
                .ErrMsg = Me.ErrMsg
                .BSP_Min = Me.BSP_Min
                .SOG_Min = Me.SOG_Min
                .VMG_Min = Me.VMG_Min

                ' The new instance starts with empty dictionaries, so Add cannot meet a duplicate
                ' key here.
                If Me.dcPerfVars.Count > 0 Then
                    For Each sk As String In Me.dcPerfVars.Keys
                        .dcPerfVars.Add(sk, Me.dcPerfVars(sk))
                    Next
                End If

                If Me.dcValues_Before.Count > 0 Then
                    For Each s As String In Me.dcValues_Before.Keys
                        .dcValues_Before.Add(s, Me.dcValues_Before(s))
                    Next
                End If
                If Me.dcValues_After.Count > 0 Then
                    For Each s As String In Me.dcValues_After.Keys
                        .dcValues_After.Add(s, Me.dcValues_After(s))
                    Next
                End If

                .AvgBeforeAfterTWD = Me.AvgBeforeAfterTWD
                .AvgBeforeAfterTWS = Me.AvgBeforeAfterTWS
                .RaceLeg = Me.RaceLeg

                .bSwapBeforeAfter = Me.bSwapBeforeAfter
            End With
        End Function

        ''' <summary>
        ''' Wraps _TimeBefore, which DoCalculations writes directly; reading through this property
        ''' gives the same value.
        ''' </summary>
        Public Property TimeBeforeSeconds As Integer
            Get
                Return Me._TimeBefore
            End Get
            Set(value As Integer)
                Me._TimeBefore = value
            End Set
        End Property


        Public Property TimeAfterSeconds As Integer
            Get
                Return Me._TimeAfter
            End Get
            Set(value As Integer)
                Me._TimeAfter = value
            End Set
        End Property

        ''' <summary>
        ''' Only DoCalculations, CloneProperties, InheritPropertiesFrom and Copy set the backing
        ''' fields, so this reads the default DateTime until one of them has run.
        ''' </summary>
        Public ReadOnly Property DateTimeBefore As DateTime
            Get

                Return Me._dtTimeBeforeSail
            End Get
        End Property

        Public ReadOnly Property DateTimeAfter As DateTime
            Get
                Return Me._dtTimeAfterSail
            End Get
        End Property

        ''' <summary>
        ''' Compares the three window settings with the given options. A Nothing options object
        ''' counts as different, and any single mismatch returns True.
        ''' </summary>
        Public Function OptionsDifferentFromDefault(ByVal SCOptions As clSailChangeOptions) As Boolean
            If IsNothing(SCOptions) Then Return True
            If Me.TimeBeforeSeconds <> SCOptions.TimeBefore Then Return True
            If Me.TimeAfterSeconds <> SCOptions.TimeAfter Then Return True
            If Me.AvgTime <> SCOptions.AvgTime Then Return True

            Return False
        End Function

        ''' <summary>
        ''' Declared Default, so an instance indexed by a variable name, as in sc("name"), reports
        ''' whether that variable is tracked.
        ''' </summary>
        Default Public ReadOnly Property HasVariable(ByVal varname As String) As Boolean
            Get
                If IsNothing(dcPerfVars) Then Return True
                If IsNothing(Me.dcPerfVars) Then Return False
                Return Me.dcPerfVars.ContainsKey(varname)
            End Get

        End Property


        ''' <summary>
        ''' Returns Nothing for an unknown name. It is also Nothing before DoCalculations and on a
        ''' Copy, because the dictionaries are then empty.
        ''' </summary>
        Public ReadOnly Property AvgBefore(ByVal varname As String) As clAverage
            Get
                If IsNothing(Me.dcPerfVars_AvgBefore) Then Return Nothing
                If Not Me.dcPerfVars_AvgBefore.ContainsKey(varname) Then Return Nothing
                Return Me.dcPerfVars_AvgBefore(varname)
            End Get
        End Property

        Public ReadOnly Property AvgDuring(ByVal varname As String) As clAverage
            Get
                If IsNothing(Me.dcPerfVars_AvgDuring) Then Return Nothing
                If Not Me.dcPerfVars_AvgDuring.ContainsKey(varname) Then Return Nothing
                Return Me.dcPerfVars_AvgDuring(varname)
            End Get
        End Property

        Public ReadOnly Property AvgAfter(ByVal varname As String) As clAverage
            Get
                If IsNothing(Me.dcPerfVars_AvgAfter) Then Return Nothing
                If Not Me.dcPerfVars_AvgAfter.ContainsKey(varname) Then Return Nothing
                Return Me.dcPerfVars_AvgAfter(varname)
            End Get
        End Property

        ''' <summary>
        ''' Reading an absent name gives NaN instead of throwing. Writing replaces any existing
        ''' entry by removing it and adding it again.
        ''' </summary>
        Public Property ValueBefore(ByVal varname As String) As Double
            Get
                If IsNothing(Me.dcValues_Before) Then Return Double.NaN
                If Not Me.dcValues_Before.ContainsKey(varname) Then Return Double.NaN
                Return Me.dcValues_Before(varname)
            End Get
            Set(ByVal value As Double)
                ' Recreates the dictionary if it was set to Nothing, so the setter never fails on
                ' a missing store.
                If IsNothing(Me.dcValues_Before) Then Me.dcValues_Before = New Dictionary(Of String, Double)
                If Me.dcValues_Before.ContainsKey(varname) Then
                    Me.dcValues_Before.Remove(varname)
                End If
                Me.dcValues_Before.Add(varname, value)
            End Set
        End Property

        Public Property ValueAfter(ByVal varname As String) As Double
            Get
                If IsNothing(Me.dcValues_After) Then Return Double.NaN
                If Not Me.dcValues_After.ContainsKey(varname) Then Return Double.NaN
                Return Me.dcValues_After(varname)
            End Get
            Set(ByVal value As Double)
                If IsNothing(Me.dcValues_After) Then Me.dcValues_After = New Dictionary(Of String, Double)
                If Me.dcValues_After.ContainsKey(varname) Then
                    Me.dcValues_After.Remove(varname)
                End If
                Me.dcValues_After.Add(varname, value)
            End Set
        End Property


        ''' <summary>
        ''' Lists the tracked variables in the order of PerfConstants.SAILCHANGE_PERF_VARS, not in
        ''' dictionary order.
        ''' </summary>
        Public ReadOnly Property VariableList(ByVal bIncludeOrigWind As Boolean) As String()
            Get
                Dim sList() As String
                For i As Integer = 0 To UBound(PerfConstants.SAILCHANGE_PERF_VARS)
                    If Not IsNothing(Me.dcPerfVars) Then
                        If Me.dcPerfVars.ContainsKey(PerfConstants.SAILCHANGE_PERF_VARS(i)) Then
                            ' Names whose first five characters are "ETWS_" are dropped unless
                            ' bIncludeOrigWind is True.
                            If bIncludeOrigWind Or Mid(PerfConstants.SAILCHANGE_PERF_VARS(i), 1, 5) <> "ETWS_" Then
                                If IsNothing(sList) Then
                                    ReDim sList(0)
                                Else
                                    ReDim Preserve sList(UBound(sList) + 1)
                                End If
                                sList(UBound(sList)) = PerfConstants.SAILCHANGE_PERF_VARS(i)
                            End If
                        End If
                    End If
                Next

                ' sList is allocated only when a first match is found, so with no matching
                ' variable the result is Nothing, not an empty array.
                Return sList
            End Get
        End Property


        ''' <summary>
        ''' Computes all results for one change time and returns True only when every window has
        ''' data. For example, a change at 12:00:00 with 60 s before, 90 s after and AvgTime 20
        ''' gives these windows: before 11:58:40–11:59:00, during after 11:59:00 and before
        ''' 12:01:10, and after 12:01:10–12:01:30. Any exception is caught below and turned into an
        ''' invalid result.
        ''' </summary>
        Public Function DoCalculations(ByVal SailChangeDateTime As DateTime, ByRef PTS As clDataPoints,
                                       ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable),
                                       ByVal arrTackTimes As List(Of Date),
                                       ByVal arrGybeTimes As List(Of Date),
                                       ByVal TWS_BIN() As Double,
                                       ByVal AvgTime_ As Integer,
                                       ByVal TimeBeforeSeconds_ As Integer,
                                       ByVal TimeAfterSeconds_ As Integer,
                                       ByVal intRawDataFreq_ As Integer
                                       ) As Boolean
            Try
                ' All outcome fields are reset first, so a reused instance does not keep results
                ' from an earlier call.
                Me.DateTime = SailChangeDateTime
                Me.RawDataFreq = intRawDataFreq_
                Me.IsValid = True
                Me.ErrMsg = ""
                Me.AvgTime = AvgTime_
                Me._TimeBefore = TimeBeforeSeconds_
                Me._TimeAfter = TimeAfterSeconds_
                Me.HasTack = False
                Me.HasJibe = False
                Me.bComputationsOk = False

                ' The boundary times depend on the two values just assigned, so these lines must
                ' stay after them.
                _dtTimeBeforeSail = DateTime.AddSeconds(-TimeBeforeSeconds)
                _dtTimeAfterSail = DateTime.AddSeconds(TimeAfterSeconds)

                If Not PTS.HasDataPoints Then
                    Me.IsValid = False
                    Me.ErrMsg = "No data points"
                    Return False
                End If

                ' Only names listed in PerfConstants.SAILCHANGE_PERF_VARS are kept from the
                ' caller's dictionary. Any extra calibration variables come later through
                ' CalculateExtraSCCalibVars.
                Me.dcPerfVars = New Dictionary(Of String, clPerfVariable)
                Dim i As Integer
                For i = 0 To UBound(PerfConstants.SAILCHANGE_PERF_VARS)
                    If dcPerfVars_.ContainsKey(PerfConstants.SAILCHANGE_PERF_VARS(i)) Then
                        Me.dcPerfVars.Add(PerfConstants.SAILCHANGE_PERF_VARS(i), dcPerfVars_(PerfConstants.SAILCHANGE_PERF_VARS(i)))
                    End If
                Next

                '---------------------------------------------------------------------------------
                ' GET BOUNDARIES FOR THE CALCULATIONS
                '---------------------------------------------------------------------------------
                iBefore0 = PTS.GetPtIndexFromDateTime(Me._dtTimeBeforeSail.AddSeconds(-AvgTime))
                ' An exact time match is tried first. When it is missing, the lookup falls back to
                ' GetClosestPointIndexAfter for the start of the before window.
                If iBefore0 = -1 Then
                    iBefore0 = PTS.GetClosestPointIndexAfter(Me._dtTimeBeforeSail.AddSeconds(-AvgTime))
                End If
                If iBefore0 = -1 Then
                    Me.IsValid = False
                    Me.ErrMsg = "EV_ErrorInsufficientBefore"
                    Return False
                End If

                ' The end of the after window uses the same exact-then-fallback lookup as the
                ' start of the before window.
                iAfter1 = PTS.GetPtIndexFromDateTime(_dtTimeAfterSail)
                If iAfter1 = -1 Then
                    iAfter1 = PTS.GetClosestPointIndexAfter(_dtTimeAfterSail)
                End If

                If iAfter1 = -1 Then
                    Me.IsValid = False
                    Me.ErrMsg = "EV_ErrorInsufficientAfter"
                    Return False
                End If

                ' These four indices are found by the scan below, so they are cleared to avoid
                ' keeping values from an earlier call.
                iAfter0 = -1
                iBefore1 = -1
                iDuring0 = -1
                iDuring1 = -1

                ' A single pass classifies each point into at most one window. iBefore1 ends up as
                ' the last point of the before window, iDuring0 and iDuring1 as the first and last
                ' of the during window, and iAfter0 as the first of the after window.
                For i = iBefore0 To iAfter1
                    ' List.Contains compares Date values for equality, so a tack counts only if
                    ' its time matches a point time exactly.
                    If arrTackTimes.Contains(PTS.DateTime(i)) Then
                        Me.HasTack = True
                    End If
                    If arrGybeTimes.Contains(PTS.DateTime(i)) Then
                        Me.HasJibe = True
                    End If

                    ' In the example above, a point at 11:58:50 lands here, one at 12:00:00 lands
                    ' in the during test, and one at 12:01:20 lands in the after test.
                    If PTS.DateTime(i) >= _dtTimeBeforeSail.AddSeconds(-AvgTime) And PTS.DateTime(i) <= _dtTimeBeforeSail Then iBefore1 = i
                    If PTS.DateTime(i) > _dtTimeBeforeSail And PTS.DateTime(i) < _dtTimeAfterSail.AddSeconds(-AvgTime) Then
                        If iDuring0 = -1 Then iDuring0 = i
                        iDuring1 = i
                    End If
                    If PTS.DateTime(i) >= _dtTimeAfterSail.AddSeconds(-AvgTime) And PTS.DateTime(i) <= _dtTimeAfterSail Then
                        If iAfter0 = -1 Then iAfter0 = i
                    End If
                Next

                ' iBefore1 stays -1 when no point lies inside the before window. This happens, for
                ' example, when the fallback index for iBefore0 already lies past
                ' _dtTimeBeforeSail.
                If iBefore0 = -1 OrElse iBefore1 = -1 Then
                    Me.IsValid = False
                    Me.ErrMsg = "EV_ErrorInsufficientBefore"
                    Return False
                End If

                ' A missing during window only sets a warning message and leaves IsValid True, so
                ' the calculation continues.
                If iDuring0 = -1 OrElse iDuring1 = -1 Then
                    Me.ErrMsg = "EV_WarningNoDataDuring"
                End If

                If iAfter0 = -1 OrElse iAfter1 = -1 Then
                    Me.IsValid = False
                    Me.ErrMsg = "EV_ErrorInsufficientAfter"
                    Return False
                End If

                Me.dcPerfVars_AvgBefore = New Dictionary(Of String, clAverage)
                Me.dcPerfVars_AvgDuring = New Dictionary(Of String, clAverage)
                Me.dcPerfVars_AvgAfter = New Dictionary(Of String, clAverage)

                Dim oVarAverage As clAverage

                For Each s As String In Me.dcPerfVars.Keys
                    ' Maps the variable's angle type onto the averaging type, so that angles are
                    ' averaged as Angle360 or Angle180 rather than as plain numbers.
                    Dim oType As PerfVarTypeEnum = Me.dcPerfVars(s).VariableType
                    Dim enmVarType As VariableTypeEnum
                    Select Case oType
                        Case PerfVarTypeEnum.Angle360
                            enmVarType = VariableTypeEnum.Angle360
                        Case PerfVarTypeEnum.Angle180
                            enmVarType = VariableTypeEnum.Angle180
                        Case Else
                            enmVarType = VariableTypeEnum.Numeric
                    End Select

                    ' Each window gets its own accumulator instance, so values added to one window
                    ' never mix into another.
                    oVarAverage = New clAverage(enmVarType)
                    dcPerfVars_AvgBefore.Add(s, oVarAverage)
                    oVarAverage = New clAverage(enmVarType)
                    dcPerfVars_AvgDuring.Add(s, oVarAverage)
                    oVarAverage = New clAverage(enmVarType)
                    dcPerfVars_AvgAfter.Add(s, oVarAverage)

                Next

                '******************************************************************************************************
                ' GET PREDOMINANT SAILING MODE
                '******************************************************************************************************
                Dim iUpwind As Integer = 0
                Dim iDowNWind As Integer = 0
                Dim iReaching As Integer = 0
                Dim iOther As Integer = 0
                ' Counts the mode of each point in the before window. BroadReaching points are
                ' counted together with Reaching, and unknown modes fall into iOther.
                For i = iBefore0 To iBefore1
                    Select Case PTS.SailingMode(i)
                        Case SailingModeEnum.Upwind
                            iUpwind += 1
                        Case SailingModeEnum.Downwind
                            iDowNWind += 1
                        Case SailingModeEnum.Reaching, SailingModeEnum.BroadReaching
                            iReaching += 1
                        Case Else
                            iOther += 1
                    End Select

                Next
                ' Ties resolve in the order Upwind, Downwind, Reaching. For example, counts of 4
                ' upwind, 4 downwind and 1 other give Upwind. NotDefined results only when iOther
                ' alone is the largest count.
                Dim iMax = Math.Max(iUpwind, Math.Max(iDowNWind, Math.Max(iReaching, iOther)))
                If iMax = iUpwind Then
                    Me.SailingModeBefore = SailingModeEnum.Upwind
                ElseIf iMax = iDowNWind Then
                    Me.SailingModeBefore = SailingModeEnum.Downwind
                ElseIf iMax = iReaching Then
                    Me.SailingModeBefore = SailingModeEnum.Reaching
                Else
                    Me.SailingModeBefore = SailingModeEnum.NotDefined
                End If

                iUpwind = 0
                iDowNWind = 0
                iReaching = 0
                iOther = 0
                ' The same count and tie rule as above, applied to the after window from iAfter0
                ' to iAfter1.
                For i = iAfter0 To iAfter1
                    Select Case PTS.SailingMode(i)
                        Case SailingModeEnum.Upwind
                            iUpwind += 1
                        Case SailingModeEnum.Downwind
                            iDowNWind += 1
                        Case SailingModeEnum.Reaching, SailingModeEnum.BroadReaching
                            iReaching += 1
                        Case Else
                            iOther += 1
                    End Select

                Next
                iMax = Math.Max(iUpwind, Math.Max(iDowNWind, Math.Max(iReaching, iOther)))
                If iMax = iUpwind Then
                    Me.SailingModeAfter = SailingModeEnum.Upwind
                ElseIf iMax = iDowNWind Then
                    Me.SailingModeAfter = SailingModeEnum.Downwind
                ElseIf iMax = iReaching Then
                    Me.SailingModeAfter = SailingModeEnum.Reaching
                Else
                    Me.SailingModeAfter = SailingModeEnum.NotDefined
                End If

                '**************************************************************************************************
                Me.dcValues_Before = New Dictionary(Of String, Double)
                ' Both result dictionaries are rebuilt, so values written earlier through
                ' ValueBefore or ValueAfter are discarded.
                Me.dcValues_After = New Dictionary(Of String, Double)


                For Each s As String In Me.dcPerfVars.Keys
                    ' Text variables are not averaged. They take the value at the first point of
                    ' the before window and the first point of the after window.
                    If dcPerfVars(s).IsTextValue Then
                        dcValues_Before.Add(s, PTS.Value(iBefore0, s))
                        dcValues_After.Add(s, PTS.Value(iAfter0, s))
                    Else
                        Dim sval As Double

                        For i = iBefore0 To iBefore1
                            sval = PTS.Value(i, s)
                            ' NaN samples are skipped, so a window's average is built only from
                            ' the valid readings it contains.
                            If Not Double.IsNaN(sval) Then AvgBefore(s).AddValue(sval)
                        Next


                        ' A numeric variable with no valid sample in the before window makes the
                        ' whole change invalid. The message embeds the variable name between two
                        ' keys.
                        If AvgBefore(s).NumPoints = 0 Then
                            Me.IsValid = False
                            Me.ErrMsg = "EV_ErrorNoData" & s & "EV_Error_ForPeriodBefore"
                            Return False
                        End If

                        ' The during window is averaged but never checked for emptiness, so empty
                        ' during averages do not stop the calculation.
                        For i = iDuring0 To iDuring1
                            sval = PTS.Value(i, s)
                            If Not Double.IsNaN(sval) Then AvgDuring(s).AddValue(sval)
                        Next

                        For i = iAfter0 To iAfter1
                            sval = PTS.Value(i, s)
                            If Not Double.IsNaN(sval) Then AvgAfter(s).AddValue(sval)
                        Next

                        If AvgAfter(s).NumPoints = 0 Then
                            Me.IsValid = False
                            Me.ErrMsg = "EV_ErrorNoData" & s & "EV_Error_ForPeriodAfter"
                            Return False
                        End If

                        ' Each variable's averages are rounded with Misc.MathRound to that
                        ' variable's own Decimals setting.
                        Dim iDecimals As Integer = Me.dcPerfVars(s).Decimals
                        oVarAverage = dcPerfVars_AvgBefore(s)
                        dcValues_Before.Add(s, Misc.MathRound(oVarAverage.GetAverage, iDecimals))
                        oVarAverage = dcPerfVars_AvgAfter(s)
                        dcValues_After.Add(s, Misc.MathRound(oVarAverage.GetAverage, iDecimals))
                    End If
                Next

                ' IIf evaluates both branches; the result is chosen by the sign alone. A missing
                ' TWA yields NaN, which is not below 0 and so gives Stbd.
                Me.TackBefore = IIf(ValueBefore(PerfConstants.CALCS_TWA) < 0, TackEnum.Port, TackEnum.Stbd)
                Me.TackAfter = IIf(ValueAfter(PerfConstants.CALCS_TWA) < 0, TackEnum.Port, TackEnum.Stbd)

                Me.SailsUpBefore = PTS.SailsUp(iBefore0).Copy
                Me.SailsUpAfter = PTS.SailsUp(iAfter1).Copy


                ' For example, a before TWS of 10.2 and an after TWS of 11.4 average to 10.8.
                Me.AvgBeforeAfterTWS = Misc.MathRound((ValueBefore(PerfConstants.CALCS_TWS) + ValueAfter(PerfConstants.CALCS_TWS)) / 2.0, 1)
                ' The rounded mean TWS is mapped into one of the supplied bins, using bounds
                ' computed from the same bin array.
                Me.TWS_Bin = CommonFilesUtil.modUtilities.GetBin(Me.AvgBeforeAfterTWS, TWS_BIN, CommonFilesUtil.modUtilities.GetTWSBinBounds(TWS_BIN))
                ' TWD goes through Angles.Angle360Avg instead of a plain mean, since it is a 0–360
                ' angle.
                Me.AvgBeforeAfterTWD = Misc.MathRound(Angles.Angle360Avg(ValueBefore(PerfConstants.CALCS_TWD), ValueAfter(PerfConstants.CALCS_TWD)), 1)

                '******************************************************************************************************
                ' Get Min Boat Speed for BSP, SOG and VMG
                '******************************************************************************************************
                Try
                    ' The minimum of the three windows' minimums. If BSP is not tracked, the
                    ' lookup throws and the result becomes 0. SOG follows the same rule just
                    ' below.
                    BSP_Min = Math.Min(dcPerfVars_AvgBefore(PerfConstants.CALCS_BSP).GetMin, Math.Min(dcPerfVars_AvgDuring(PerfConstants.CALCS_BSP).GetMin, dcPerfVars_AvgAfter(PerfConstants.CALCS_BSP).GetMin))
                Catch ex As Exception
                    BSP_Min = 0
                End Try
                Try
                    SOG_Min = Math.Min(dcPerfVars_AvgBefore(PerfConstants.CALCS_SOG).GetMin, Math.Min(dcPerfVars_AvgDuring(PerfConstants.CALCS_SOG).GetMin, dcPerfVars_AvgAfter(PerfConstants.CALCS_SOG).GetMin))
                Catch ex As Exception
                    SOG_Min = 0
                End Try
                Try
                    ' Set to 0 first, so an untracked variable or any error inside this block
                    ' leaves 0 rather than NaN.
                    VMG_Min = 0
                    If dcPerfVars_AvgBefore.ContainsKey(PerfConstants.CALCS_CTWS_VMG) Then

                        Dim arrVMG As New List(Of Double)

                        ' The absolute minimum and maximum of each window are collected, six
                        ' values in all. For example, a window with a min of -2 and a max of 3
                        ' contributes 2 and 3.
                        arrVMG.Add(Math.Abs(dcPerfVars_AvgBefore(PerfConstants.CALCS_CTWS_VMG).GetMin))
                        arrVMG.Add(Math.Abs(dcPerfVars_AvgBefore(PerfConstants.CALCS_CTWS_VMG).GetMax))

                        arrVMG.Add(Math.Abs(dcPerfVars_AvgDuring(PerfConstants.CALCS_CTWS_VMG).GetMin))
                        arrVMG.Add(Math.Abs(dcPerfVars_AvgDuring(PerfConstants.CALCS_CTWS_VMG).GetMax))

                        arrVMG.Add(Math.Abs(dcPerfVars_AvgAfter(PerfConstants.CALCS_CTWS_VMG).GetMin))
                        arrVMG.Add(Math.Abs(dcPerfVars_AvgAfter(PerfConstants.CALCS_CTWS_VMG).GetMax))

                        ' ArrayMin picks from the six absolute values collected above.
                        VMG_Min = Arrays.ArrayMin(arrVMG.ToArray)
                        'VMG_Min will always be positive

                    End If
                Catch ex As Exception

                End Try


                ' This is set only when every step completed. The early returns above leave it
                ' False.
                Me.bComputationsOk = True
                Return True

            Catch ex As Exception
                ' Any unexpected exception ends the call as invalid, with the exception text as
                ' the message and bComputationsOk still False.
                Me.IsValid = False
                Me.ErrMsg = ex.Message
                Return False
            End Try


        End Function

        ''' <summary>
        ''' Lets a user override the computed validity. When the flag does not change, neither
        ''' IsValid nor ErrMsg is touched.
        ''' </summary>
        Public Sub UpdateValidityManually(ByVal bValid As Boolean)
            If Me.IsValid = bValid Then Exit Sub
            Me.IsValid = bValid

            ' Strips all existing markers first, so that after the prefix below exactly one marker
            ' leads the message. For example, "EV_ERROR_INVALIDEV_ErrorNoData…" becomes
            ' "EV_ERROR_USER_VALIDEV_ErrorNoData…" when the change is marked valid.
            Do While Me.ErrMsg.Contains("EV_ERROR_INVALID")
                Me.ErrMsg = Me.ErrMsg.Replace("EV_ERROR_INVALID", "")
            Loop
            Do While Me.ErrMsg.Contains("EV_ERROR_USER_VALID")
                Me.ErrMsg = Me.ErrMsg.Replace("EV_ERROR_USER_VALID", "")
            Loop

            If bValid Then
                Me.ErrMsg = "EV_ERROR_USER_VALID" & Me.ErrMsg
            Else
                Me.ErrMsg = "EV_ERROR_INVALID" & Me.ErrMsg
            End If
        End Sub

        ''' <summary>
        ''' Adds rounded before and after averages for extra variables, reusing the window indices
        ''' found by the last DoCalculations call. Only ValueBefore and ValueAfter are filled; the
        ''' average accessors return Nothing for these variables.
        ''' </summary>
        Public Sub CalculateExtraSCCalibVars(ByVal vars As List(Of String),
                                             ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable),
                                             ByVal PTS As clDataPoints
                                             )

            ' A Nothing or empty list is treated as nothing to do.
            If IsNothing(vars) OrElse vars.Count = 0 Then Exit Sub

            Dim o As clPerfVariable
            Dim dbBefore0 As Double
            Dim dbAfter1 As Double
            Dim oVarAverage As clAverage


            Try
                ' Indices still at -1 mean DoCalculations has not produced usable windows, so
                ' nothing is computed.
                If Me.iBefore0 = -1 OrElse Me.iBefore1 = -1 Then Exit Sub
                If Me.iAfter0 = -1 OrElse Me.iAfter1 = -1 Then Exit Sub

                For i As Integer = 0 To vars.Count - 1
                    If dcPerfVars_.ContainsKey(vars(i)) Then
                        o = dcPerfVars_(vars(i))
                        ' The variable is registered in dcPerfVars before the type check, so text
                        ' or non-numeric entries are still tracked even though no values are
                        ' computed for them.
                        If Not Me.dcPerfVars.ContainsKey(vars(i)) Then Me.dcPerfVars.Add(o.Name, o)
                        If o.IsTextValue Or Not o.IsNumeric Then Continue For

                        Select Case o.VariableType
                            Case PerfVarTypeEnum.Angle360
                                oVarAverage = New clAverage(VariableTypeEnum.Angle360)
                            Case PerfVarTypeEnum.Angle180
                                oVarAverage = New clAverage(VariableTypeEnum.Angle180)
                            Case Else
                                oVarAverage = New clAverage(VariableTypeEnum.Numeric)
                        End Select

                        ' Unlike DoCalculations, every sample is passed to AddValue here without a
                        ' NaN check.
                        For ipt As Integer = Me.iBefore0 To Me.iBefore1
                            oVarAverage.AddValue(PTS.Value(ipt, o.Name))
                        Next

                        ' Rounded to one more decimal than the variable's own Decimals setting.
                        ' Any existing entry is replaced.
                        dbBefore0 = Misc.MathRound(oVarAverage.GetAverage, o.Decimals + 1)
                        If Me.dcValues_Before.ContainsKey(o.Name) Then Me.dcValues_Before.Remove(o.Name)
                        Me.dcValues_Before.Add(o.Name, dbBefore0)

                        ' The same accumulator is reset and reused for the after window.
                        oVarAverage.Reset()
                        For ipt As Integer = iAfter0 To iAfter1
                            oVarAverage.AddValue(PTS.Value(ipt, o.Name))
                        Next

                        ' Exceptions inside the loop are swallowed by the surrounding Try.
                        ' Variables handled before the failure keep their new values, and the rest
                        ' are left as they were.
                        dbAfter1 = Misc.MathRound(oVarAverage.GetAverage, o.Decimals + 1)
                        If Me.dcValues_After.ContainsKey(o.Name) Then Me.dcValues_After.Remove(o.Name)
                        Me.dcValues_After.Add(o.Name, dbAfter1)

                    End If

                Next
            Catch ex As Exception
                'ignore : if time is shortened, there might be some issues
            End Try


        End Sub

#End Region

    End Class

End Namespace
