' Holds one sailing phase, a time window of boat data between a start and stop time. It carries
' descriptive tags (race, leg, sails, test info, phase-type flags) and the per-variable average,
' min, max and standard deviation computed over the data points in that window. ComputePhaseStats
' is the main entry: it stores the data-point set, resolves the inclusive start/stop point
' indexes, classifies sailing mode and tack, fills the stat dictionaries, then derives bins, table
' and discretized variables, text averages, point density, distance and GPS speed and heading.
' Value is the read path for grids and plots, mapping a column name to either a built-in property
' or a stored average. Event-driven methods set tags from an event list, and the Check methods
' append warnings and errors to two message strings.
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil

Namespace PerformanceObjects
''' <summary>
''' Phase type is a bit-flag value held in phType, and every stat dictionary is keyed by perf
''' variable name. Only names present in dcPerfVars can be written through Average.
''' </summary>
Public Class clPhase
#Region "Properties and Initialization"

    ''' <summary>
    ''' Both ids start at -1 and are copied by Clone but not by GetTemplate.
    ''' </summary>
    Public idPhase As Long = -1
    Public idBoatDay As Long = -1
    Public BoatName As String
    Public Tag As String = ""   'Used to describe phase when importing from other databases 

    ''' <summary>
    ''' Changed only by Initialize, Clone and AdjustStartTime/AdjustStopTime. Duration, point-index
    ''' lookup and every event window test read these two fields.
    ''' </summary>
    Private dtStart As Date
    Private dtEnd As Date
    ''' <summary>
    ''' Set by ComputeSailingMode from the point averages. PerfCriteria, Value, IsVMG and CheckPhase
    ''' read it.
    ''' </summary>
    Public SailingMode As SailingModeEnum = SailingModeEnum.NotDefined
    ''' <summary>
    ''' Bit-flag set of PhaseTypeEnum values, read through HasPhaseType and written through
    ''' SetPhaseType, ResetPhaseType, the HasPhaseType setter and IsAntiphase. Setting the antiphase
    ''' flag replaces all other flags.
    ''' </summary>
    Private phType As PhaseTypeEnum = PhaseTypeEnum.NotSet
    ''' <summary>
    ''' Overwritten with the caller's value by ComputePhaseStats, ComputeDataPointsDensity and
    ''' ComputePointDistribution. ComputeDataPointsDensity divides the expected point count by it,
    ''' so it must not be zero there.
    ''' </summary>
    Public DataFrequencySeconds As Integer = 1   'Data density (in seconds).  Typically = 1 - computed as datediff(phase start-stop)/#points.  Desired is 1s, but some boats only have 1 pt every 3-5min 
    Public ConfigNum As Integer = -1
    Public LegNum As Integer = -1
    Public IsDogLeg As Boolean = False
    Public RaceNum As Integer = -1
    ''' <summary>
    ''' Set by ComputeSailingMode from the sign of the per-point angle values; Both means neither
    ''' side reached 90% of points.
    ''' </summary>
    Public PhaseTack As TackEnum
    Public IsNormedPhase As Boolean = False
    Public PhaseMadeOnboard As Boolean = False
    Public MarkedOnboard As Boolean = False     'True if this phase is marked as a special performance task
    Public MarkedOnboardAsVMG As Boolean = False
    Public OpponentName As String = ""      'For DuelLeg
    Public BalanceType As BalanceTypeEnum = BalanceTypeEnum.NotSpecified 'Added 20170427.  If this  phase occurred within the Good/Bad Balance indicator then this will be set to either Good or Bad 
    ''' <summary>
    ''' Per-variable results keyed by perf variable name. Numeric averages go to _DictAvg and text
    ''' averages to _DictTextAvg, depending on the variable's IsTextValue. ComputePhaseStats
    ''' replaces all five with new dictionaries before each full computation.
    ''' </summary>
    Private _DictAvg As New Dictionary(Of String, Double)
    Private _DictTextAvg As New Dictionary(Of String, String)
    Private _DictStdDev As New Dictionary(Of String, Double)
    Private _DictMin As New Dictionary(Of String, Double)
    Private _DictMax As New Dictionary(Of String, Double)

    ''' <summary>
    ''' Initialize always builds a new dictionary from the caller's entries, so adding keys here
    ''' does not add them to the caller's dictionary.
    ''' </summary>
    Public dcPerfVars As New Dictionary(Of String, clPerfVariable)
    Public TestSubject As String = ""    'Sail, Strategy, etc.. - associated with test phases 
    Public TestRating As Integer = 0    '0-6

    Public NumPoints As Double = 0  'Number of data points
    ''' <summary>
    ''' -1 marks that density could not be computed; CheckPhase treats any value below 50, including
    ''' -1, as an error.
    ''' </summary>
    Public PointDensity As Double = -1  'Percent of data points retained.  % of time with good data 
    ''' <summary>
    ''' The three bin densities are whole percentages computed by ComputePointDistribution. They
    ''' start at -1 but are reset to 0 when the point range is unusable.
    ''' </summary>
    Public Bin_Density As Double = -1   'Percent of data points in TWA/TWS bin.  i.e. (numpts w/in bin)/(numpts within specified phases)
    Public TWSBin_Density As Double = -1  'Percent of data points in TWS bin.  i.e. (numpts w/in bin)/(numpts within specified phases)
    Public TWABin_Density As Double = -1  'Percent of data points in TWA bin.  i.e. (numpts w/in bin)/(numpts within specified phases)

    Public TWS_Bin As Double    'Added 20120329
    Public TWA_Bin As Double    'Added 20120329
    Public BSP_Bin As Double    'Added 20210529

    Public SOG_Bin As Double    'Added 20210630

    Public DistanceNm As Double
    'Added 20120329.. Copied from LegAnalysis.m.  BSP times phase duration is very close to GPS distance travelled. Difference could be useful in identifying questionable data (in which case the phase needs to be corrected or discarded).
    Public GPS_E_Start As Double
    Public GPS_N_Start As Double
    Public GPS_E_Finish As Double
    Public GPS_N_Finish As Double
    ''' <summary>
    ''' GeoSPD and GeoHDG stay NaN until ComputePhaseStats computes the straight-line speed and
    ''' heading between the start and finish GPS positions.
    ''' </summary>
    Public GeoSPD As Double = Double.NaN
    Public GeoHDG As Double = Double.NaN

    ''' <summary>
    ''' Replaced by UpdateSails and MergeEventsIntoPhases with the sails up at the phase start;
    ''' Clone copies it through SailsUp.Copy.
    ''' </summary>
    Public SailsUp As New clSailsUp
    ''' <summary>
    ''' Nothing until a sail is added. Holds distinct crossover element names whose region contains
    ''' the phase's average wind, filled by UpdateRecommendedCrossover.
    ''' </summary>
    Private _RecommendedCrossoverSails() As String = Nothing
    Public RecommendedCrossoverSailIsUp As Boolean = False
    Public Comments As String = ""

    'Variables having to do with phasing
    Public phPts As clDataPoints
    ''' <summary>
    ''' Inclusive point indexes into phPts for dtStart and dtEnd, resolved in ComputePhaseStats. -1
    ''' means unresolved, and every stats routine exits early on -1 or when stop is before start.
    ''' </summary>
    Private _ptIndexStart As Integer = -1
    Private _ptIndexStop As Integer = -1
    Public bSelected As Boolean = True  'added 20161130.  Used to show that phases have been checked in the grid.  Is used only by the PerfMatrix 

    ''' <summary>
    ''' Set True only at the very end of a successful ComputePhaseStats; early returns and
    ''' antiphases leave it unchanged.
    ''' </summary>
    Public bComputedPhaseStats As Boolean = False     'Some forms need to know whether stats were computed for this phase 
    Public Visible As Boolean = False
    Public Index As Integer
    Public NumPhInAvg As Integer   'Used for polars to keep track of how many phases generated this average
    Public NumTacks As Integer
    Public NumJibes As Integer
    Public Colour As Drawing.Color

    Public ErrorMessage As String
    Public WarningMessage As String

    Public Rank As Integer ' used to report the batting average

    Public TwoBoatTestNum As Integer = 0 ' parameter to identify phases of interest in two boat tests

    Public dcCellColour As New Dictionary(Of String, Drawing.Color)   'added 20191209 to facilitate identifying phases with performance outliers. 

    Public GrafanaUrl As String = ""

    'Calculation region is between the calc start and calc stop times.  Passed as parameter, since this does not need to be specified when importing .cal files. 
    Public Sub New(ByVal dtStart As Date, ByVal dtStop As Date, ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable))
        ' All setup is in Initialize, which can also be called later to reset the window and perf
        ' variables; other fields keep their declared defaults.
        Initialize(dtStart, dtStop, dcPerfVars_)
    End Sub
    Public Sub Initialize(ByVal dtStart As Date, ByVal dtStop As Date, ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable))
        ' A Nothing argument leaves an empty dictionary rather than Nothing, and calling
        ' Initialize again discards variables added earlier through AddPerfVar.
        dcPerfVars = New Dictionary(Of String, clPerfVariable)
        If Not IsNothing(dcPerfVars_) Then
            For Each key In dcPerfVars_.Keys
                dcPerfVars.Add(key, dcPerfVars_(key))
            Next
        End If

        Me.dtStart = dtStart
        dtEnd = dtStop

    End Sub

#End Region


#Region "Phase identification and properties"
    ''' <summary>
    ''' Checks run in a fixed precedence: antiphase, multi-boat test, onboard phase, race leg,
    ''' port/stbd, normed, then single. A phase flagged both as race leg and PortStbd is therefore
    ''' reported as LegPhase.
    ''' </summary>
    Public ReadOnly Property PhaseGroup As PhaseGroupEnum
        Get
            If HasPhaseType(PhaseTypeEnum.Antiphase) Then Return PhaseGroupEnum.Antiphase
            If HasPhaseType(PhaseTypeEnum.MultiBoatTest) Then Return PhaseGroupEnum.MultiBoatTest   'A MultiBoat test has multiple individual files, each a single phase but linked by the multiboat test phase.
            If PhaseMadeOnboard Then Return PhaseGroupEnum.OnboardPhase  'Phase made in the field.  This line added 20130506 to distinguish these from regular phases
            If IsRaceLegPhase Then Return PhaseGroupEnum.LegPhase
            If HasPhaseType(PhaseTypeEnum.PortStbd) Then Return PhaseGroupEnum.PortStbd
            If IsNormedPhase Then Return PhaseGroupEnum.NormedPhase
            Return PhaseGroupEnum.SinglePhase   '20170203 - this line added to create Polars with normed phases.. 
        End Get
    End Property

    ''' <summary>
    ''' Bundles StartTime and Duration, in seconds, into one structure.
    ''' </summary>
    Public ReadOnly Property PhaseStartTimeAndDurationSec As structPhaseStartTimeAndDurationSec
        Get
            Dim ps As structPhaseStartTimeAndDurationSec
            ps.dtStartTime = StartTime
            ps.DurationSec = Duration
            Return ps
        End Get
    End Property

    ''' <summary>
    ''' Joins boat name, phase group name and two formatted renderings of the start time with the
    ''' same separator. The name therefore changes whenever the phase type, onboard or normed flags
    ''' move the phase into another group.
    ''' </summary>
    Public ReadOnly Property PhaseName As String
        Get
            Return BoatName & A.j.gc(30410) & PhaseGroup.ToString & A.j.gc(30410) & StartTime.ToString(A.j.gc(150045)) & A.j.gc(30410) & StartTime.ToString(A.j.gc(150062))
        End Get
    End Property

    ''' <summary>
    ''' Whole seconds from start to end via DateDiff, negative when end precedes start. Example:
    ''' 10:00:00 to 10:05:30 gives 330.
    ''' </summary>
    Public ReadOnly Property Duration() As Integer
        Get
            Return DateDiff(DateInterval.Second, dtStart, dtEnd)
        End Get
    End Property

    Public ReadOnly Property StartTime() As Date
        Get
            Return dtStart
        End Get
    End Property

    Public ReadOnly Property StopTime() As Date
        Get
            Return dtEnd
        End Get
    End Property

    ''' <summary>
    ''' Only moves the time; cached point indexes, stats and tags keep their old values until
    ''' ComputePhaseStats runs again.
    ''' </summary>
    Public Sub AdjustStartTime(ByVal dt As Date)
        dtStart = dt
    End Sub


    Public Sub AdjustStopTime(ByVal dt As Date)
        dtEnd = dt
    End Sub

    Public ReadOnly Property ptIndexStart As Integer
        Get
            Return _ptIndexStart
        End Get
    End Property

    Public ReadOnly Property ptIndexStop As Integer
        Get
            Return _ptIndexStop
        End Get
    End Property

    ''' <summary>
    ''' Default property, so phase(name) answers whether the name is a perf variable of this phase.
    ''' An empty name, Nothing or a missing dictionary all give False.
    ''' </summary>
    Default Public ReadOnly Property HasVariable(ByVal varName As String) As Boolean
        Get
            If IsNothing(dcPerfVars) Then Return False
            If IsNothing(varName) Then Return False
            If varName = "" Then Return False
            Return dcPerfVars.ContainsKey(varName)
        End Get
    End Property


    'Adds perfvar if it does not already exist.
    'If the perfvar already exists, this just assumes the perfvars are identical (i.e. the only possible difference is that the perfvar has already been assigned a value)
    Public Sub AddPerfVar(ByVal pv As clPerfVariable)
        If IsNothing(pv) Then Exit Sub
        If IsNothing(dcPerfVars) Then Exit Sub
        ' The first variable registered under a name wins; a later one with the same name is
        ' ignored, not replaced.
        If dcPerfVars.ContainsKey(pv.Name) Then Exit Sub
        dcPerfVars.Add(pv.Name, pv)
    End Sub
    Public ReadOnly Property RaceLegLabel As String
        Get
            ' The parameterless form always asks for the dog-leg suffix.
            Return Me.RaceLegLabel(True)
        End Get
    End Property

    ''' <summary>
    ''' A label is built only when both numbers are 0 or more, so a prestart with race and leg 0
    ''' still gets one; otherwise the fallback key is returned. The dog-leg suffix is added only
    ''' when requested and IsDogLeg is set.
    ''' </summary>
    Public ReadOnly Property RaceLegLabel(ByVal bDisplayDogLeg As Boolean) As String
        Get
            If RaceNum > -1 And LegNum > -1 Then
                Return A.j.gc(131410) + RaceNum.ToString + A.j.gc(131413) + LegNum.ToString & IIf(bDisplayDogLeg And IsDogLeg, A.j.gc(131416), "")
            End If
            Return A.j.gc(107370)
        End Get
    End Property

    Public ReadOnly Property PerfCriteria As String
        Get
            Try
                ' Upwind and downwind return the same key, reaching and broad reaching share
                ' another, and any other mode falls to the default key.
                Select Case SailingMode
                    Case SailingModeEnum.Upwind
                        Return A.j.gc(15691)      'Phasemanager js uses the enum to identify the sailing mode for colour mapping.
                    Case SailingModeEnum.Downwind
                        Return A.j.gc(15691)    'Same here
                        'Added 20171122. Reaching doesn't have a specific perf criteria.
                        'Note that reaching is distinguished from broad reaching based on AWA
                    Case SailingModeEnum.Reaching, SailingModeEnum.BroadReaching
                        Return A.j.gc(15667)
                    Case Else
                        Return A.j.gc(150075)
                End Select
            Catch ex As Exception
                Return A.j.gc(150075)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Case keys are compared against the upper-cased name. The Case Else lookup in dcPerfVars and
    ''' Average uses the name as passed, so perf variable names must match the dictionary casing
    ''' exactly. Built-in names return properties or formatted strings; anything else is treated as
    ''' a perf variable.
    ''' </summary>
    Public ReadOnly Property Value(ByVal VarName As String) As Object
        Get
            Select Case VarName.ToUpper
                'This routine with the enums obviates the need for the hard-coded strings, and runs four to six times faster.  
                Case A.j.gc(107361), A.j.gc(150078)
                    Return PhaseName
                Case A.j.gc(120160)
                    Return BoatName
                Case A.j.gc(94351), A.j.gc(150097)    'Date
                    Return StartTime.ToString(A.j.gc(15490))
                Case A.j.gc(150118)
                    Return dtStart
                Case A.j.gc(150145)        'StartTime
                    Return dtStart.ToString(A.j.gc(11076))
                Case A.j.gc(150184)        'Start Time
                    Return dtStart.ToString(A.j.gc(118544))

                Case A.j.gc(150223)
                    Return dtEnd
                Case A.j.gc(150248)
                    Return dtEnd.ToString(A.j.gc(11076))
                Case A.j.gc(150285)
                    Return dtEnd.ToString(A.j.gc(118544))

                Case A.j.gc(150322)    'Duration
                    ' Duration is returned as a number here; the next two keys give formatted
                    ' minute and hour strings of the same seconds.
                    Return CInt(Duration)
                Case A.j.gc(150339)
                    Return SecondsToMinuteSecondsString(Duration)
                Case A.j.gc(150368)
                    Return SecondsToHourMinuteSeconds(Duration)

                Case A.j.gc(150405)
                    ' Antiphases report a fixed key instead of the flag list from
                    ' PhaseTypeToString.
                    If Me.HasPhaseType(PhaseTypeEnum.Antiphase) Then Return A.j.gc(151795)
                    Return PhaseTypeToString()
                Case A.j.gc(150436)
                    Return TestRating

                Case A.j.gc(150457)
                    Return NumTacks     'Added return value 20120403
                Case A.j.gc(150474)
                    Return NumJibes     'Added return value 20120403
                Case A.j.gc(150491)
                    ' If either count is zero the numeric sum is returned, otherwise text of
                    ' tacks, separator and jibes. Example: 3 tacks and 0 jibes give 3; 3 tacks and
                    ' 2 jibes give 3, the separator, then 2.
                    If NumJibes = 0 Or NumTacks = 0 Then
                        Return NumJibes + NumTacks
                    Else
                        Return NumTacks.ToString + A.j.gc(6709) + NumJibes.ToString
                    End If
                Case A.j.gc(150516)
                    Return SailingMode.ToString
                Case A.j.gc(150539)  'Added 20191116 in grid view in phase manager
                    If IsNothing(SailsUp) Then
                        Return ""
                    Else
                        Return SailsUp.Label(False, True, True)
                    End If


                ' Combines sailing mode and PhaseTack into one label. A tack of Both or NotDefined
                ' falls back to the default key even for a known mode.
                Case A.j.gc(150550)
                    Select Case SailingMode
                        Case SailingModeEnum.Upwind
                            If PhaseTack = TackEnum.Port Then
                                Return A.j.gc(151814)
                            ElseIf PhaseTack = TackEnum.Stbd Then
                                Return A.j.gc(151817)
                            End If
                            Return A.j.gc(150075)
                        Case SailingModeEnum.Downwind
                            If PhaseTack = TackEnum.Port Then
                                Return A.j.gc(151820)
                            ElseIf PhaseTack = TackEnum.Stbd Then
                                Return A.j.gc(151823)
                            End If
                            Return A.j.gc(150075)
                        Case SailingModeEnum.Reaching, SailingModeEnum.BroadReaching
                            If PhaseTack = TackEnum.Port Then
                                Return A.j.gc(151826)
                            ElseIf PhaseTack = TackEnum.Stbd Then
                                Return A.j.gc(151829)
                            End If
                            Return A.j.gc(150075)
                        Case Else
                            Return A.j.gc(150075)
                    End Select

                Case A.j.gc(150583)
                    Select Case SailingMode
                        Case SailingModeEnum.Upwind
                            Return A.j.gc(151832)
                        Case SailingModeEnum.Downwind
                            Return A.j.gc(151835)
                        Case SailingModeEnum.Reaching, SailingModeEnum.BroadReaching
                            Return A.j.gc(151826)
                        Case Else
                            Return A.j.gc(150075)
                    End Select

                Case A.j.gc(150626)
                    Select Case SailingMode
                        Case SailingModeEnum.Upwind
                            Return A.j.gc(560)   'Added 20171102 for phasemanager. 
                        Case SailingModeEnum.Downwind
                            Return A.j.gc(151838) 'Added 20171102 for phasemanager. 
                        Case SailingModeEnum.Reaching, SailingModeEnum.BroadReaching
                            Return A.j.gc(151843)
                        Case Else
                            Return A.j.gc(150075)
                    End Select
                Case A.j.gc(150661)
                    Select Case SailingMode
                        Case SailingModeEnum.Upwind, SailingModeEnum.Downwind
                            Return A.j.gc(15691)
                        Case Else
                            Return A.j.gc(15667)
                    End Select

                Case A.j.gc(150698)
                    Return RaceNum
                Case A.j.gc(150713)
                    Return LegNum
                Case A.j.gc(150734)
                    Return IsDogLeg
                Case A.j.gc(150751), A.j.gc(150766), A.j.gc(150793)
                    Return RaceLegLabel

                Case A.j.gc(150824)
                    Try
                        Return ConfigNum
                    Catch ex As Exception
                        Return -1
                    End Try

                Case A.j.gc(150843)  'Added 20121231
                    Return PhaseTack  'Added 20110322
                Case A.j.gc(150862)  'Modified 20101202.. ComputePhaseTack is now a performance variable, so there's no need to compute it as if this were just a single rating.
                    ' If the phase carries a perf variable under this key, its average is returned
                    ' instead of the PhaseTack enum name.
                    If HasVariable(A.j.gc(47499)) Then Return Average(A.j.gc(47499))
                    Return PhaseTack.ToString

                Case A.j.gc(150871)
                    Select Case PhaseTack
                        Case TackEnum.Port
                            Return A.j.gc(64332)
                        Case TackEnum.Stbd
                            Return A.j.gc(11579)
                        Case TackEnum.Both
                            Return A.j.gc(151850)
                        Case Else
                            Return A.j.gc(150075)
                    End Select

                Case A.j.gc(150912)  'Added 20130903
                    Return PhaseTack.ToString

                Case A.j.gc(150943)
                    Return OpponentName

                Case A.j.gc(150968)
                    Return BalanceType

                Case A.j.gc(150991)
                    Return TWS_Bin
                Case A.j.gc(151006)
                    Return TWA_Bin
                Case A.j.gc(151021)  'Added 20110412
                    ' Bin values are rounded to two decimals only on the way out; the stored field
                    ' keeps full precision.
                    Return JalneRel.Misc.MathRound(BSP_Bin, 2)
                Case A.j.gc(151036)  'Added 20210630
                    Return JalneRel.Misc.MathRound(SOG_Bin, 2)
                Case A.j.gc(151051)
                    Return SailsUp.Mainsail
                Case A.j.gc(151068)
                    Return SailsUp.Headsail
                Case A.j.gc(151087), A.j.gc(151104)
                    Return SailsUp.Staysail

                Case A.j.gc(151123)
                    Return SailsUp.Spinnaker

                Case A.j.gc(151142)
                    Return SailsUp.MainsailReef
                Case A.j.gc(151167), A.j.gc(151192)
                    Return SailsUp.Label


                Case A.j.gc(151207), A.j.gc(27186), A.j.gc(151220)
                    ' Reading this sorts the stored crossover sail array in place.
                    Return GetRecommendedCrossoverSails_String()

                Case A.j.gc(151257), A.j.gc(151296)
                    Return RecommendedCrossoverSailIsUp

                Case A.j.gc(151353)
                    Return Comments

                Case A.j.gc(151370)
                    Return TestSubject

                Case A.j.gc(151393)  'Point Density for analysis
                    Return PointDensity

                Case A.j.gc(151418)
                    Return Bin_Density

                Case A.j.gc(151441)
                    Return DistanceNm

                Case A.j.gc(151462)
                    Return GPS_E_Start

                Case A.j.gc(151485)
                    Return GPS_N_Start

                Case A.j.gc(151508)
                    Return GPS_E_Finish

                Case A.j.gc(151533)
                    Return GPS_N_Finish


                Case A.j.gc(151558)
                    Return TWSBin_Density

                Case A.j.gc(151587)
                    Return TWABin_Density

                Case A.j.gc(151616)
                    Return Rank

                Case A.j.gc(151625)
                    Return JalneRel.Misc.MathRound(DistanceNm, 2)

                Case A.j.gc(151642), A.j.gc(151659)
                    Return GeoSPD

                Case A.j.gc(151672)
                    Return GeoHDG

                Case A.j.gc(151685), A.j.gc(151704)
                    Try
                        ' Percentage rounded to one decimal, with both terms read back through
                        ' Value so each can be a built-in or an average. Example: 7.2 over 8.0
                        ' gives 90.0. Any exception yields -1.
                        Return JalneRel.Misc.MathRound(100 * Me.Value(A.j.gc(15707)) / Me.Value(A.j.gc(71461)), 1)
                    Catch ex As Exception
                        Return -1
                    End Try
                Case A.j.gc(151713), A.j.gc(151742)  'Used in scatterplot 
                    Try
                        ' Same percentage with GeoSPD as the numerator.
                        Return JalneRel.Misc.MathRound(100 * GeoSPD / Me.Value(A.j.gc(71461)), 1)
                    Catch ex As Exception
                        Return -1
                    End Try
                Case A.j.gc(151761)
                    Try
                        Return Me.Value(A.j.gc(71572))
                    Catch ex As Exception
                        Return -1
                    End Try

                Case A.j.gc(151770)   'This supports "colour by" in the phase manager output
                    Return PerfCriteria

                Case ""
                    Return ""

                Case Else
                    ' With no perf variables at all, unknown names give Nothing. With a non-empty
                    ' dictionary an unknown name throws KeyNotFoundException inside the Try and
                    ' returns the default key instead.
                    If IsNothing(dcPerfVars) OrElse dcPerfVars.Count = 0 Then
                        Return Nothing
                    End If
                    Try
                        Dim pv As clPerfVariable = dcPerfVars.Item(VarName)
                        If Not IsNothing(pv) Then
                            ' Numeric averages come back rounded to the variable's Decimals, with
                            ' NaN and infinities both reported as NaN. Average returns 0 for a
                            ' variable with no stored value, so a known but uncomputed numeric
                            ' variable reads as 0.
                            If pv.IsNumeric Then
                                If Double.IsNaN(Average(VarName)) OrElse _
                                    Double.IsInfinity(Average(VarName)) Then
                                    Return Double.NaN
                                End If
                                Return JalneRel.Misc.MathRound(Average(VarName), pv.Decimals)
                            End If
                        End If
                        ' Text variables, and entries whose pv is Nothing, return the string form
                        ' of Average.
                        Return CStr(Average(VarName))    'Text values
                    Catch ex As Exception
                        Return A.j.gc(150075)
                    End Try
            End Select

        End Get
    End Property

    ''' <summary>
    ''' The getter checks numeric results before text ones and returns 0 when neither holds the
    ''' name. The setter is the only way results enter these two dictionaries. It ignores names not
    ''' in dcPerfVars and Nothing values, stores text variables via CStr, and turns anything
    ''' non-numeric for a numeric variable into NaN. Example: setting an empty string on a numeric
    ''' variable stores NaN.
    ''' </summary>
    Public Property Average(ByVal PerfVar As String) As Object
        Get
            If _DictAvg.ContainsKey(PerfVar) Then Return _DictAvg(PerfVar)
            If _DictTextAvg.ContainsKey(PerfVar) Then Return _DictTextAvg(PerfVar)
            Return 0    '20130209: Revised from "Nothing" 
        End Get
        Set(ByVal value As Object)
            If Not dcPerfVars.ContainsKey(PerfVar) Then Return    'Added 20130209: No need to add a value if there is no corresponding perfVar

            If IsNothing(value) Then Return

            If dcPerfVars(PerfVar).IsTextValue Then
                If _DictTextAvg.ContainsKey(PerfVar) Then
                    _DictTextAvg(PerfVar) = CStr(value)
                Else
                    _DictTextAvg.Add(PerfVar, CStr(value))
                End If
            Else
                If Not IsNumeric(value) Then
                    value = Double.NaN
                End If
                If _DictAvg.ContainsKey(PerfVar) Then
                    _DictAvg(PerfVar) = CDbl(value)
                Else
                    _DictAvg.Add(PerfVar, CDbl(value))
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Unlike Average, the StdDev, Min and Max setters accept any name, even one not in dcPerfVars.
    ''' Their getters return 0 for unknown names, so 0 cannot be told apart from a missing result.
    ''' </summary>
    Public Property StdDev(ByVal PerfVar As String) As Double
        Get
            If Not IsNothing(_DictStdDev) Then
                If _DictStdDev.ContainsKey(PerfVar) Then Return _DictStdDev(PerfVar)
            End If
            Return 0.0
        End Get
        Set(ByVal value As Double)
            If Not _DictStdDev.ContainsKey(PerfVar) Then
                _DictStdDev.Add(PerfVar, value)
            Else
                _DictStdDev(PerfVar) = value
            End If
        End Set
    End Property

    Public Property Min(ByVal PerfVar As String) As Double
        Get
            If Not IsNothing(_DictMin) Then
                If _DictMin.ContainsKey(PerfVar) Then Return _DictMin(PerfVar)
            End If
            Return 0.0
        End Get
        Set(ByVal value As Double)
            If Not _DictMin.ContainsKey(PerfVar) Then
                _DictMin.Add(PerfVar, value)
            Else
                _DictMin(PerfVar) = value
            End If
        End Set
    End Property

    Public Property Max(ByVal PerfVar As String) As Double
        Get
            If Not IsNothing(_DictMax) Then
                If _DictMax.ContainsKey(PerfVar) Then Return _DictMax(PerfVar)
            End If
            Return 0.0
        End Get
        Set(ByVal value As Double)
            If Not _DictMax.ContainsKey(PerfVar) Then
                _DictMax.Add(PerfVar, value)
            Else
                _DictMax(PerfVar) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Builds a phase with the same window and a new perf variable dictionary, then copies tags and
    ''' each stored stat through the public setters. Since the keys match, Average keeps every
    ''' entry. SailsUp goes through Copy, and the crossover array and cell colours go into new
    ''' containers, while phPts is assigned directly. Several fields, among them the point indexes,
    ''' messages, Tag, NumTacks, NumJibes, Rank and Index, are not carried over, so the clone's
    ''' indexes stay -1 until recomputed.
    ''' </summary>
    Public Function Clone() As clPhase
        Dim p As New clPhase(dtStart, dtEnd, dcPerfVars)
        With p
            .idPhase = idPhase
            .idBoatDay = idBoatDay
            .BoatName = BoatName

            .dtStart = dtStart
            .dtEnd = dtEnd
            .phPts = phPts
            .SailingMode = SailingMode
            .IsNormedPhase = IsNormedPhase
            ' Type is reset then set through SetPhaseType, so an antiphase source yields an
            ' antiphase-only clone.
            .ResetPhaseType()
            .SetPhaseType(GetPhaseType())
            .DataFrequencySeconds = DataFrequencySeconds
            .ConfigNum = ConfigNum
            .LegNum = LegNum
            .IsDogLeg = IsDogLeg
            .RaceNum = RaceNum
            .PhaseTack = PhaseTack
            .OpponentName = OpponentName
            .BalanceType = BalanceType
            .PhaseMadeOnboard = PhaseMadeOnboard

            ' Numeric and text averages both go through the Average setter, which files each value
            ' again by the variable's IsTextValue flag.
            If _DictAvg.Count > 0 Then
                For Each key As String In _DictAvg.Keys
                    p.Average(key) = _DictAvg(key)
                Next
            End If

            If _DictTextAvg.Count > 0 Then
                For Each key As String In _DictTextAvg.Keys
                    p.Average(key) = _DictTextAvg(key)
                Next
            End If

            If _DictMin.Count > 0 Then
                For Each key As String In _DictMin.Keys
                    p.Min(key) = _DictMin(key)
                Next
            End If

            If _DictMax.Count > 0 Then
                For Each key As String In _DictMax.Keys
                    p.Max(key) = _DictMax(key)
                Next
            End If

            If _DictStdDev.Count > 0 Then
                For Each key As String In _DictStdDev.Keys
                    p.StdDev(key) = _DictStdDev(key)
                Next
            End If

            .TestSubject = TestSubject
            .TestRating = TestRating

            .NumPoints = NumPoints
            .PointDensity = PointDensity
            .Bin_Density = Bin_Density
            .TWSBin_Density = TWSBin_Density
            .TWABin_Density = TWABin_Density
            .TWS_Bin = TWS_Bin    'Added 20120329
            .TWA_Bin = TWA_Bin    'Added 20120329
            .BSP_Bin = BSP_Bin          'Added 20210529
            .SOG_Bin = SOG_Bin          'Added 20210630
            .DistanceNm = DistanceNm    'Added 20120329
            .GPS_E_Start = GPS_E_Start    'Added 20120329
            .GPS_N_Start = GPS_N_Start    'Added 20120329
            .GPS_E_Finish = GPS_E_Finish    'Added 20120329
            .GPS_N_Finish = GPS_N_Finish    'Added 20120329
            .GeoSPD = GeoSPD
            .GeoHDG = GeoHDG
            .SailsUp = SailsUp.Copy
            If Not IsNothing(_RecommendedCrossoverSails) Then
                ' ReDim to the same upper bound followed by Array.Copy gives the clone its own
                ' array, so sorting one phase's list does not reorder the other's.
                ReDim p._RecommendedCrossoverSails(UBound(_RecommendedCrossoverSails))
                Array.Copy(_RecommendedCrossoverSails, p._RecommendedCrossoverSails, _RecommendedCrossoverSails.Length)
            End If
            .RecommendedCrossoverSailIsUp = RecommendedCrossoverSailIsUp
            .Comments = Comments
            .bSelected = bSelected
            .bComputedPhaseStats = bComputedPhaseStats
            .Visible = Visible
            .Colour = Colour

            .dcCellColour = New Dictionary(Of String, System.Drawing.Color)

            If dcCellColour.Count > 0 Then
                For Each key As String In dcCellColour.Keys
                    Try
                        .dcCellColour.Add(key, dcCellColour(key))
                    Catch ex As Exception
                    End Try

                Next
            End If
            .GrafanaUrl = GrafanaUrl

        End With

        Return p

    End Function

    Public Function GetPhaseType() As PhaseTypeEnum
        Return phType
    End Function
    ''' <summary>
    ''' Any value containing the antiphase bit collapses to antiphase alone through IsAntiphase. Any
    ''' other value replaces phType wholesale, unlike the HasPhaseType setter, which adds or removes
    ''' single flags.
    ''' </summary>
    Public Sub SetPhaseType(ByVal pt As PhaseTypeEnum)
        If (pt And PhaseTypeEnum.Antiphase) > 0 Then
            IsAntiphase = True
        Else
            phType = pt
        End If
    End Sub
    Public Sub ResetPhaseType()
        phType = PhaseTypeEnum.NotSet
    End Sub
    ''' <summary>
    ''' Getter: NotSet asks whether any flag is set, and other values test for a shared bit. Setter:
    ''' NotSet is ignored; setting antiphase wipes every other flag; another flag is added with +=
    ''' only when none of its bits is present, and cleared by subtraction when one is. Example: with
    ''' SpeedTest set, HasPhaseType(TechnicalTest) = True gives both, and a later False on SpeedTest
    ''' leaves TechnicalTest.
    ''' </summary>
    Public Property HasPhaseType(ByVal pt As PhaseTypeEnum) As Boolean
        Get
            If pt = PhaseTypeEnum.NotSet Then Return phType <> PhaseTypeEnum.NotSet
            Return (pt And phType) > 0
        End Get
        Set(ByVal value As Boolean)
            If pt = PhaseTypeEnum.NotSet Then Exit Property
            If value Then
                If (pt And PhaseTypeEnum.Antiphase) > 0 Then
                    phType = PhaseTypeEnum.Antiphase
                ElseIf (pt And phType) <= 0 Then
                    phType += pt
                End If
            Else
                If (pt And phType) > 0 Then
                    phType -= pt
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting True overwrites all other flags; setting False removes only the antiphase bit.
    ''' </summary>
    Public Property IsAntiphase As Boolean
        Get
            Return HasPhaseType(PhaseTypeEnum.Antiphase)
        End Get
        Set(ByVal value As Boolean)
            If value Then
                phType = PhaseTypeEnum.Antiphase
            Else
                HasPhaseType(PhaseTypeEnum.Antiphase) = False
            End If
        End Set
    End Property


    ''' <summary>
    ''' Walks every enum value except NotSet and appends the name of each one sharing a bit with the
    ''' argument, followed by a separator key, then trims trailing semicolons. Composite enum
    ''' members that share bits are listed too. NotSet returns its own key.
    ''' </summary>
    Public Shared Function PhaseTypeToString(ByVal pt_ As PhaseTypeEnum) As String

        If pt_ = PhaseTypeEnum.NotSet Then
            Return A.j.gc(7599)
        End If

        Dim s As String = ""
        For Each enm As PhaseTypeEnum In [Enum].GetValues(GetType(PhaseTypeEnum))
            If enm <> PhaseTypeEnum.NotSet Then
                If (pt_ And enm) > 0 Then s = s & enm.ToString & A.j.gc(7612)
            End If
        Next
        Return s.TrimEnd(";"c)

    End Function

    Public Function PhaseTypeToString() As String
        Return PhaseTypeToString(phType)
    End Function
    'Derived from PhaseType
    Public Function HasSailingMode(ByVal sm As SailingModeEnum) As Boolean
        ' Bit test, so a combined mask matches if the phase's mode shares any bit with it.
        Return (sm And SailingMode) > 0
    End Function

    Public ReadOnly Property IsVMG() As Boolean
        Get
            ' Only pure upwind or downwind count; reaching, broad reaching and NotDefined do not.
            Return SailingMode = SailingModeEnum.Upwind Or SailingMode = SailingModeEnum.Downwind
        End Get
    End Property

    Public ReadOnly Property IsTestPhase() As Boolean
        Get
            ' True if any one of the three test flags is set.
            Return HasPhaseType(PhaseTypeEnum.SpeedTest) Or HasPhaseType(PhaseTypeEnum.TechnicalTest) Or HasPhaseType(PhaseTypeEnum.MultiBoatTest)
        End Get
    End Property

    Public ReadOnly Property IsRaceLegPhase() As Boolean
        Get
            ' Prestart counts as a race-leg phase here, which also places it in the LegPhase
            ' group.
            Return HasPhaseType(PhaseTypeEnum.CompleteRace) Or HasPhaseType(PhaseTypeEnum.CompleteRaceLeg) Or HasPhaseType(PhaseTypeEnum.Prestart)
        End Get
    End Property

    ''' <summary>
    ''' Copies window, boat, phase-type flags and descriptive tags, but no stats, data points, sails
    ''' or sailing mode, giving a phase ready to be recomputed. The flags go through the
    ''' HasPhaseType setter, so an antiphase source gives an antiphase-only template.
    ''' </summary>
    Public Function GetTemplate() As clPhase
        Dim p As New clPhase(StartTime, StopTime, dcPerfVars)
        p.BoatName = BoatName
        p.ResetPhaseType()
        p.HasPhaseType(GetPhaseType) = True
        With p
            .ConfigNum = ConfigNum
            .LegNum = LegNum
            .RaceNum = RaceNum
            .IsDogLeg = IsDogLeg
            .OpponentName = OpponentName
            .BalanceType = BalanceType

            .TestSubject = TestSubject
            .TestRating = TestRating
            .Comments = Comments
        End With
        Return p
    End Function

    ''' <summary>
    ''' Counterpart of GetTemplate applied to an existing phase. Its times, stats and data stay as
    ''' they are, while tags, type flags and DataFrequencySeconds come from the template.
    ''' </summary>
    Public Sub InheritTemplate(ByVal TmpltPhase As clPhase)
        With TmpltPhase
            BoatName = .BoatName
            ResetPhaseType()
            HasPhaseType(.GetPhaseType) = True
            ConfigNum = .ConfigNum
            LegNum = .LegNum
            RaceNum = .RaceNum
            IsDogLeg = .IsDogLeg
            OpponentName = .OpponentName
            BalanceType = .BalanceType
            TestSubject = .TestSubject
            TestRating = .TestRating
            Comments = .Comments
            DataFrequencySeconds = .DataFrequencySeconds

        End With
    End Sub

    'Added 20100521 - For printing SailingMode.
    Public ReadOnly Property SailingModeStr() As String
        Get
            ' Lists every mode sharing a bit with SailingMode, except the All member, each
            ' followed by the A.j.gc(26403) text. When the second-to-last character equals the
            ' A.j.gc(7612) text, the last two characters are cut, and an empty result returns the
            ' fallback key.
            Dim s As String = ""
            For Each sm As SailingModeEnum In [Enum].GetValues(GetType(SailingModeEnum))
                If ((Me.SailingMode And sm) > 0) And (sm <> SailingModeEnum.All) Then
                    s = s & sm.ToString & A.j.gc(26403)
                End If
            Next
            If s.Length > 0 Then
                If Mid(s, s.Length - 1, 1) = A.j.gc(7612) Then
                    s = Mid(s, 1, s.Length - 2)
                End If
            End If
            If s = "" Then s = A.j.gc(151857)
            Return s
        End Get
    End Property


#End Region

#Region "Stats"


    ' Added 20101103
    Private Sub ComputeDataPointsDensity(ByVal d As Integer)
        ' 20211218 passing data density variable to avoid taking averages with phases unless they've been passed through clTestProgram. 
        DataFrequencySeconds = d
        ' Percentage of expected points present: the window length in seconds plus one,
        ' integer-divided by d, compared with NumPoints. Example: 10:00:00 to 10:09:59 with d = 1
        ' expects 600 points, and 540 stored points give 90; with d = 5 it expects 120. Missing
        ' data points, unresolved indexes or an antiphase leave -1.
        If IsNothing(phPts) OrElse _ptIndexStart = -1 OrElse _ptIndexStop = -1 OrElse _ptIndexStop < _ptIndexStart OrElse HasPhaseType(PhaseTypeEnum.Antiphase) Then
            PointDensity = -1
            Exit Sub
        End If
        Dim ptsExpected As Integer = (DateDiff(DateInterval.Second, dtStart, dtEnd) + 1) \ d
        ' Clamped to at least one, so a window shorter than d cannot divide by zero.
        ptsExpected = Math.Max(ptsExpected, 1)

        If ptsExpected = 0 Then
            PointDensity = -1
            Exit Sub
        End If

        PointDensity = JalneRel.Misc.MathRound(100 * (NumPoints / ptsExpected), 0)

        Return

    End Sub

    Private Sub ComputePhaseDistance()
        Dim BoatLast(1) As Double
        ' Needs at least two points, so stop must be strictly after start here, unlike the other
        ' routines.
        If IsNothing(phPts) OrElse _ptIndexStart = -1 OrElse _ptIndexStop = -1 OrElse _ptIndexStop <= _ptIndexStart OrElse HasPhaseType(PhaseTypeEnum.Antiphase) Then
            DistanceNm = 0
            Exit Sub
        End If
        DistanceNm = 0
        BoatLast(0) = phPts.GPS_N(_ptIndexStart)
        BoatLast(1) = phPts.GPS_E(_ptIndexStart)
        Dim TimeLast As Date = phPts.DateTime(_ptIndexStart)
        Dim LastSPD As Double
        Dim dtDiff As Double
        ' Sums range between consecutive GPS fixes. A step whose range times 3600 over the elapsed
        ' seconds exceeds 70 is replaced by a speed value at that point times elapsed hours. That
        ' value is the A.j.gc(15707) variable when present, not NaN and at most 50, otherwise the
        ' A.j.gc(15667) one. Points less than a second after the last accepted fix are skipped
        ' without moving the reference point.
        For i As Integer = _ptIndexStart + 1 To _ptIndexStop
            LastSPD = JalneRel.LatLong.RangeBetweenPoints(BoatLast(0), BoatLast(1), phPts.GPS_N(i), phPts.GPS_E(i))
            dtDiff = DateDiff(DateInterval.Second, TimeLast, phPts.DateTime(i))
            If dtDiff < 1 Then
                Continue For
            Else
                ' Example: a range of 0.05 across 2 seconds is 90 per hour, so with a speed value
                ' of 8 the step becomes 2 × 8 / 3600, about 0.0044.
                If LastSPD * 3600 / dtDiff > 70 Then
                    If phPts.HasPerfVar(A.j.gc(15707)) Then  'Added in case there's a grib error or something. 
                        If Not Double.IsNaN(phPts.Value(i, A.j.gc(15707))) Then
                            If Not phPts.Value(i, A.j.gc(15707)) > 50 Then
                                LastSPD = dtDiff * phPts.Value(i, A.j.gc(15707)) / 3600
                                GoTo 1
                            End If
                        End If
                    End If
                    LastSPD = dtDiff * phPts.Value(i, A.j.gc(15667)) / 3600   '20210630 
                End If
1:
                ' If even the substituted step exceeds 70 per hour, the whole distance is zeroed
                ' and the sum stops.
                If LastSPD * 3600 / dtDiff > 70 Then 'This block added 20210629
                    DistanceNm = 0
                    Exit Sub
                End If
                DistanceNm += LastSPD
                TimeLast = phPts.DateTime(i)
                BoatLast(0) = phPts.GPS_N(i)
                BoatLast(1) = phPts.GPS_E(i)
            End If
        Next


        ' Final check of 50 per hour over the whole window: a one-hour phase totalling more than
        ' 50 gives 0, as does a negative sum.
        If DistanceNm < 0 Or DistanceNm > 50 * DateDiff(DateInterval.Second, dtStart, dtEnd) / 3600 Then
            DistanceNm = 0                  ' implies an error 
        End If
        Return
    End Sub


    ''' <summary>
    ''' Counts points whose TWS lies within the bounds of the phase's TWS_Bin, whose absolute TWA
    ''' lies within those of its TWA_Bin, and both. Each count then becomes a whole percent of the
    ''' inclusive point range, so TWS_Bin and TWA_Bin must be set first. Example: 200 points, 150 in
    ''' the TWS bin and 120 in both give 75 and 60.
    ''' </summary>
    Private Sub ComputePointDistribution(ByVal TWS() As Double, ByVal TWS_Bounds() As Double, ByVal TWA() As Double, ByVal TWA_Bounds() As Double, ByVal d As Integer)
        'Routine assumes that bins are not overlapping and cover all the wind range 
        DataFrequencySeconds = d

        If IsNothing(phPts) OrElse _ptIndexStart = -1 OrElse _ptIndexStop = -1 OrElse _ptIndexStop < _ptIndexStart OrElse HasPhaseType(PhaseTypeEnum.Antiphase) Then
            Bin_Density = 0
            TWSBin_Density = 0
            TWABin_Density = 0
            Exit Sub
        End If
        Bin_Density = 0
        TWSBin_Density = 0
        TWABin_Density = 0

        Dim i As Integer
        Dim TWS_Lower As Double
        Dim TWS_Upper As Double
        Dim BinBounds() As Double
        BinBounds = modUtilities.GetBound_Bin(TWS_Bin, TWS_Bounds)    'gets the tws bin 
        TWS_Lower = BinBounds(0)
        TWS_Upper = BinBounds(1)
        Dim TWA_Lower As Double
        Dim TWA_Upper As Double
        Dim BinBoundsTWA() As Double
        BinBoundsTWA = modUtilities.GetBound_Bin(TWA_Bin, TWA_Bounds)    'gets the twa bin 
        TWA_Lower = BinBoundsTWA(0)
        TWA_Upper = BinBoundsTWA(1)

        For i = _ptIndexStart To _ptIndexStop
            If phPts.Value(i, A.j.gc(5186)) >= TWS_Lower And phPts.Value(i, A.j.gc(5186)) <= TWS_Upper And Math.Abs(phPts.Value(i, A.j.gc(9748))) >= TWA_Lower And Math.Abs(phPts.Value(i, A.j.gc(9748))) <= TWA_Upper Then
                Bin_Density += 1
            End If
            If phPts.Value(i, A.j.gc(5186)) >= TWS_Lower And phPts.Value(i, A.j.gc(5186)) <= TWS_Upper Then
                TWSBin_Density += 1
            End If
            If Math.Abs(phPts.Value(i, A.j.gc(9748))) >= TWA_Lower And Math.Abs(phPts.Value(i, A.j.gc(9748))) <= TWA_Upper Then
                TWABin_Density += 1
            End If
        Next i

        'The percent of points that fall in the tws and twa bins over which the phasetables are binned 
        Bin_Density = JalneRel.Misc.MathRound(100 * Bin_Density / (_ptIndexStop - _ptIndexStart + 1), 0)
        TWSBin_Density = JalneRel.Misc.MathRound(100 * TWSBin_Density / (_ptIndexStop - _ptIndexStart + 1), 0)
        TWABin_Density = JalneRel.Misc.MathRound(100 * TWABin_Density / (_ptIndexStop - _ptIndexStart + 1), 0)

    End Sub

    ''' <summary>
    ''' Sets sails, race, leg and dog-leg from the event state at StartTime, then scans events
    ''' inside the window for balance markers. The scan expects events in time order, since the
    ''' first event after StopTime ends it. One kind of marker gives that balance; finding both
    ''' kinds gives NotSpecified and returns immediately.
    ''' </summary>
    Public Sub MergeEventsIntoPhases(ByVal evs As clEvents)
        If IsNothing(evs) Then Exit Sub
        If Not evs.HasEvents Then Exit Sub
        UpdateSails(evs)
        Me.SailsUp = evs.GetSailsUpAtTime(Me.StartTime)
        Me.RaceNum = evs.GetRaceNumAtTime(Me.StartTime)
        Me.LegNum = evs.GetLegAtTime(Me.StartTime)
        Me.IsDogLeg = evs.IsDogLegAtTime(Me.StartTime)

        Me.BalanceType = BalanceTypeEnum.NotSpecified

        For e As Integer = 0 To UBound(evs.Ev)
            If evs.Ev(e).DateTime >= Me.StartTime Then
                If evs.Ev(e).DateTime > Me.StopTime Then Exit For
                If evs.Ev(e).EventType = EventTypeEnum.GoodBalance Then
                    If Me.BalanceType = BalanceTypeEnum.BadBalance Then
                        Me.BalanceType = BalanceTypeEnum.NotSpecified 'Set to not specified if both Good and Bad balance indicators active 
                        Exit Sub
                    End If
                    Me.BalanceType = BalanceTypeEnum.GoodBalance
                ElseIf evs.Ev(e).EventType = EventTypeEnum.BadBalance Then
                    If Me.BalanceType = BalanceTypeEnum.GoodBalance Then
                        Me.BalanceType = BalanceTypeEnum.NotSpecified
                        Exit Sub 'Set to not specified if both Good and Bad balance indicators active 
                    End If
                    Me.BalanceType = BalanceTypeEnum.BadBalance
                End If
            End If
        Next
    End Sub

    'Added 20101103
    Private Sub ComputeSailingMode(ByVal LineAvgTWS As JalneRel.clInterpLine, ByVal LineStdDevTWS As JalneRel.clInterpLine, ByVal StdDevScale As Double, ByVal StdDevOffset As Double, ByVal bUpdateXO As Boolean, ByVal XOElements As Generic.List(Of clCrossoverElement))
        ' computes the sailing mode based on the avg TWA adjusted by + or - Clines
        If IsNothing(phPts) Then Exit Sub
        ' Derives PhaseTack and SailingMode from the inclusive point range. ComputePhaseStats
        ' passes the polar's upwind target-TWA line as LineAvgTWS, the downwind one as
        ' LineStdDevTWS, and the two TWA tolerances as StdDevScale and StdDevOffset.
        If _ptIndexStart = -1 Or _ptIndexStop = -1 Then Exit Sub
        If _ptIndexStop < _ptIndexStart Then Exit Sub
        Dim clsTemp As New clPhase(dtStart, dtEnd, dcPerfVars)

        Dim i As Integer
        Dim NumOnStbd As Integer = 0
        Dim NumOnPort As Integer = 0
        Dim NumUpwind As Integer = 0
        Dim NumReaching As Integer = 0
        Dim NumBroadReaching As Integer = 0
        Dim NumDownwind As Integer = 0
        Dim NumOtherMode As Integer = 0
        Me.SailingMode = SailingModeEnum.NotDefined
        Dim AvgTWA As Double = 0
        Dim AvgTWS As Double = 0
        Dim n As Integer = 0
        For i = _ptIndexStart To _ptIndexStop
            ' A negative angle counts as port and zero or positive as starboard. Averages use
            ' absolute values, and the per-point mode counts feed the mixed-mode check below.
            If phPts.Value(i, A.j.gc(9748)) < 0 Then
                NumOnPort += 1
            Else
                NumOnStbd += 1
            End If
            AvgTWA += Math.Abs(phPts.Value(i, A.j.gc(9748)))
            AvgTWS += Math.Abs(phPts.Value(i, A.j.gc(5186)))
            n += 1

            Select Case phPts.SailingMode(i)
                Case SailingModeEnum.Upwind
                    NumUpwind += 1
                Case SailingModeEnum.Reaching
                    NumReaching += 1
                Case SailingModeEnum.BroadReaching
                    NumBroadReaching += 1
                Case SailingModeEnum.Downwind
                    NumDownwind += 1
                Case Else
                    NumOtherMode += 1
            End Select
        Next i

        If n = 0 Then
            Me.SailingMode = SailingModeEnum.NotDefined
            Me.PhaseTack = TackEnum.NotDefined
            Exit Sub
        End If

        ' One tack needs at least 90% of points. Example: 95 port of 100 gives Port, while 80 port
        ' and 20 starboard give Both.
        If NumOnPort = 0 Then
            Me.PhaseTack = TackEnum.Stbd
        ElseIf NumOnStbd = 0 Then
            Me.PhaseTack = TackEnum.Port
        ElseIf NumOnPort / (NumOnStbd + NumOnPort) >= 0.9 Then
            Me.PhaseTack = TackEnum.Port
        ElseIf NumOnStbd / (NumOnStbd + NumOnPort) >= 0.9 Then
            Me.PhaseTack = TackEnum.Stbd
        Else
            Me.PhaseTack = TackEnum.Both
        End If

        AvgTWA = JalneRel.Misc.MathRound(AvgTWA / n, 0)
        AvgTWS = JalneRel.Misc.MathRound(AvgTWS / n, 1)

        Dim DnCline As Double
        Dim UpCline As Double
        ' Outside the line's X range the end Y values are used rather than extrapolated; inside it
        ' both lines are interpolated at the average TWS.
        If AvgTWS < LineAvgTWS.X(0) Then
            UpCline = LineAvgTWS.Y(0) + StdDevScale
            DnCline = LineStdDevTWS.Y(0) - StdDevOffset
        ElseIf AvgTWS > LineAvgTWS.X(UBound(LineAvgTWS.X)) Then
            UpCline = LineAvgTWS.Y(UBound(LineAvgTWS.Y)) + StdDevScale
            DnCline = LineStdDevTWS.Y(UBound(LineAvgTWS.Y)) - StdDevOffset
        Else
            UpCline = LineAvgTWS.Eval(AvgTWS) + StdDevScale
            DnCline = LineStdDevTWS.Eval(AvgTWS) - StdDevOffset
        End If

        ' Example: an upwind target of 42 plus tolerance 5 gives UpCline 47, and a downwind target
        ' of 150 minus tolerance 10 gives DnCline 140. An average TWA of 45 is Upwind, 80
        ' Reaching, 120 BroadReaching and 145 Downwind. The 90-degree split between reaching and
        ' broad reaching is fixed.
        If AvgTWA <= UpCline Then
            Me.SailingMode = SailingModeEnum.Upwind
        ElseIf AvgTWA <= 90 Then
            Me.SailingMode = SailingModeEnum.Reaching
        ElseIf AvgTWA < DnCline Then
            Me.SailingMode = SailingModeEnum.BroadReaching
        Else
            Me.SailingMode = SailingModeEnum.Downwind
        End If

        'Control sailing mode for phases where the foils are on both tacks a significant amount of time.
        'Added 20171202
        Const MinFracTimeOnBothTacks As Double = 0.25 'When foils are on both tacks for more than this the crossover sail label is not a useful concept
        ' Overrides to NotDefined when at least a quarter of points are upwind and a quarter broad
        ' reaching or downwind, or a quarter downwind and a quarter upwind or reaching. Example:
        ' 30 upwind and 30 downwind out of 100 points give NotDefined.
        If (NumUpwind / n) >= MinFracTimeOnBothTacks And ((NumBroadReaching + NumDownwind) / n) >= MinFracTimeOnBothTacks Then
            Me.SailingMode = SailingModeEnum.NotDefined
        ElseIf (NumDownwind / n) >= MinFracTimeOnBothTacks And ((NumUpwind + NumReaching) / n) >= MinFracTimeOnBothTacks Then
            Me.SailingMode = SailingModeEnum.NotDefined
        End If
        ' Crossover uses the rounded averages, TWA to whole degrees and TWS to one decimal.
        If bUpdateXO Then UpdateRecommendedCrossover(AvgTWA, AvgTWS, XOElements)

        Return

    End Sub

    Public Sub ClearRecommendedCrossoverSails()
        _RecommendedCrossoverSails = Nothing
    End Sub
    ''' <summary>
    ''' Grows the array by one for each new name and ignores a name already present, so the list
    ''' stays distinct.
    ''' </summary>
    Public Sub AddRecommendedCrossoverSails(ByVal sail As String)
        If IsNothing(_RecommendedCrossoverSails) Then
            ReDim _RecommendedCrossoverSails(0)
            _RecommendedCrossoverSails(0) = sail
        Else
            If Not _RecommendedCrossoverSails.Contains(sail) Then
                ReDim Preserve _RecommendedCrossoverSails(_RecommendedCrossoverSails.Length)
                _RecommendedCrossoverSails(UBound(_RecommendedCrossoverSails)) = sail
            End If
        End If
    End Sub
    Public Function GetRecommendedCrossoverSails_String() As String
        ' Nothing gives an empty string; otherwise the stored array is sorted in place, then
        ' joined with the separator key.
        If IsNothing(_RecommendedCrossoverSails) Then Return ""
        Array.Sort(_RecommendedCrossoverSails)
        Return String.Join(A.j.gc(6709), _RecommendedCrossoverSails)
    End Function
    Public Sub UpdateRecommendedCrossover(ByVal avgTWA As Double, ByVal avgTWS As Double, ByVal XOElements As Generic.List(Of clCrossoverElement))
        ' The list is cleared first and stays empty for antiphases, missing elements, or when
        ' neither headsail nor spinnaker is up. The spinnaker wins over the headsail as the sail
        ' used. Each element whose region contains the absolute average TWS/TWA adds its name, and
        ' the flag becomes True if that name is the sail used or lists it as an alias.
        ClearRecommendedCrossoverSails()
        If HasPhaseType(PhaseTypeEnum.Antiphase) Then Exit Sub
        If IsNothing(XOElements) Then Exit Sub
        If XOElements.Count = 0 Then Exit Sub
        If SailsUp.Headsail = "" And SailsUp.Spinnaker = "" Then Exit Sub
        Dim sailUsed As String = IIf(SailsUp.Spinnaker <> "", SailsUp.Spinnaker, SailsUp.Headsail)
        RecommendedCrossoverSailIsUp = False
        For Each XOElem As clCrossoverElement In XOElements
            If IsNothing(XOElem.AllPoints) Then
                Continue For
            End If
            If XOElem.PointIsInsideBezier(Math.Abs(avgTWS), Math.Abs(avgTWA)) Then
                AddRecommendedCrossoverSails(XOElem.ElementName)
                If XOElem.ElementName <> sailUsed Then
                    If XOElem.HasAlias(sailUsed) Then
                        RecommendedCrossoverSailIsUp = True
                    End If
                Else
                    RecommendedCrossoverSailIsUp = True
                End If
            End If
        Next
    End Sub

    Public Sub UpdateSails(ByVal events As clEvents)
        If IsNothing(events) Then Exit Sub
        If IsNothing(events.Ev) OrElse events.Ev.Length = 0 Then Exit Sub
        ' Takes the sails up at the phase start; with no events nothing changes.
        SailsUp = events.GetSailsUpAtTime(dtStart)
    End Sub

    Public Sub UpdateBalance(ByVal ev As clEvent)
        'Added 20170427: Balance indicator. The balance type can only be set on RaceLeg or Phases. Calculation occur in the grid.  A phase manager view could possibly be filtered by the balance indicators
        If HasPhaseType(PhaseTypeEnum.CompleteRace) Then Exit Sub
        If HasPhaseType(PhaseTypeEnum.CompleteRaceLeg) Then Exit Sub
        If ev.EventType <> EventTypeEnum.GoodBalance And ev.EventType <> EventTypeEnum.BadBalance Then Exit Sub
        If dtStart > ev.DateTime Then Exit Sub
        If dtEnd < ev.DateTime Then Exit Sub
        If ev.Name = A.j.gc(151878) Then
            BalanceType = BalanceTypeEnum.GoodBalance
        Else
            BalanceType = BalanceTypeEnum.BadBalance
        End If
    End Sub
    Public Sub UpdateBalance(ByVal events As clEvents)
        'Added 20170427: Balance indicator. The balance type can only be set on RaceLeg or Phases. Calculation occur in the grid.  A phase manager view could possibly be filtered by the balance indicators
        If HasPhaseType(PhaseTypeEnum.CompleteRace) Then Exit Sub
        If HasPhaseType(PhaseTypeEnum.CompleteRaceLeg) Then Exit Sub
        If IsNothing(events) Then Exit Sub
        If IsNothing(events.Ev) OrElse events.Ev.Length = 0 Then Exit Sub
        ' Feeds each balance event to the single-event overload in list order, so the last
        ' qualifying event inside the window decides the balance.
        For i As Integer = 0 To UBound(events.Ev)
            If events.Ev(i).EventType = EventTypeEnum.GoodBalance Or events.Ev(i).EventType = EventTypeEnum.BadBalance Then
                UpdateBalance(events.Ev(i))
            End If
        Next


    End Sub

    'Enhanced 20101103.   Added other computations, by calling a 2-step process
    ' Added - Determine sailing mode - whether upwind, reaching, downwind
    'Added 20110103
    Public Function ComputePhaseStats(ByRef inputDataPts_ As clDataPoints, ByVal TWSBins() As Double, ByVal TWABins() As Double, ByVal DataFrequencySeconds_ As Integer, ByVal bComputePhaseProperties As Boolean, ByVal NormedPhaseLength_ As Integer, ByVal cPolar As JalneRel.clPolar, ByVal UpwindTWATolerance_ As Double, ByVal DownwindTWATolerance_ As Double, ByVal bUpdateXO As Boolean, ByVal XOElement As Generic.List(Of clCrossoverElement)) As Boolean

        ' Full recomputation in dependency order: resolve point indexes, classify mode and tack,
        ' reset and fill raw averages, derive bins from them, then table variables that read those
        ' through Value. Discretized variables follow, reading table or raw results, then text
        ' averages, density, distance, GPS speed and heading, and bin densities. Returns False
        ' when no usable point range exists; an antiphase returns True after the mode step with no
        ' stats.
        Dim TWS_Bounds() As Double = GetTWSBinBounds(TWSBins)
        Dim TWA_Bounds() As Double = GetTWABinBounds(TWABins)
        phPts = inputDataPts_
        If Not IsNothing(phPts) Then
            ' Both ends use the closest point after the given time; a stop index before the start
            ' index, or either at -1, ends the computation with NumPoints 0.
            _ptIndexStart = phPts.GetClosestPointIndexAfter(dtStart)
            _ptIndexStop = phPts.GetClosestPointIndexAfter(dtEnd)
        Else
            _ptIndexStart = -1
            _ptIndexStop = -1
        End If
        If IsNothing(phPts) OrElse Not phPts.HasDataPoints OrElse _ptIndexStart < 0 OrElse _ptIndexStop < 0 OrElse _ptIndexStop < _ptIndexStart Then
            NumPoints = 0
            Return False
        End If
        ' Inclusive index count: indexes 100 to 399 give 300.
        NumPoints = (_ptIndexStop - _ptIndexStart + 1)
        DataFrequencySeconds = DataFrequencySeconds_

        'Temporary fix to agree with normed phases for which rate varies.  Used by PM for info only, not to alter data frequency 
        IsNormedPhase = (Duration = NormedPhaseLength_)

        If bComputePhaseProperties Then
            ' cPolar must not be Nothing when bComputePhaseProperties is True, since its target
            ' lines are read here.
            ComputeSailingMode(cPolar.UpTWATarget, cPolar.DnTWATarget, UpwindTWATolerance_, DownwindTWATolerance_, bUpdateXO, XOElement)
        End If

        If HasPhaseType(PhaseTypeEnum.Antiphase) Then Return True 'set sailing mode, but we don't need to find averages, bsp bin, etc for the antiphase

        ' New dictionaries drop every result from a previous run, including manual and text
        ' values, which are refilled further down.
        _DictAvg = New Dictionary(Of String, Double)
        _DictTextAvg = New Dictionary(Of String, String)
        _DictStdDev = New Dictionary(Of String, Double)
        _DictMin = New Dictionary(Of String, Double)
        _DictMax = New Dictionary(Of String, Double)

        Dim ptsPerfVar As JalneRel.clAverage
        For Each pv As clPerfVariable In dcPerfVars.Values
            ' Manual-entry and text variables are skipped here and filled by ComputeSailPerf
            ' below. Types other than angle, scalar or discrete integer get no stats at all.
            If pv.IsManualEntry Or pv.IsTextValue Then Continue For  'These values are computed in the performance grid and passed to phase.  Skip this step for now
            If pv.VariableType = PerfVarTypeEnum.Angle180 Then
                ptsPerfVar = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle180)
            ElseIf pv.VariableType = PerfVarTypeEnum.Angle360 Then
                ptsPerfVar = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle360)
            ElseIf pv.VariableType = PerfVarTypeEnum.Scalar Or pv.VariableType = PerfVarTypeEnum.DiscreteInt Then
                ptsPerfVar = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Scalar)
            Else
                Continue For
            End If
            Dim val As Double
            Dim pVals As New Generic.List(Of Double)
            Dim negCount As Integer = 0
            For i As Integer = _ptIndexStart To _ptIndexStop
                If Not phPts.IsNan(i, pv.Name) Then
                    val = phPts.Value(i, pv.Name)
                    ' Two variables are averaged by magnitude. For the signed angle one, negatives
                    ' are counted first.
                    If pv.Name = A.j.gc(15653) Then
                        val = Math.Abs(val)
                    End If
                    If pv.Name = A.j.gc(9748) Then
                        If val < 0 Then
                            negCount += 1
                        End If
                        val = Math.Abs(val)
                    End If
                    pVals.Add(val)
                End If
            Next
            If pVals.Count > 0 Then
                ptsPerfVar.AddValues(pVals.ToArray)
            End If
            ' With no non-NaN points all four stats become NaN, which Value later reports as NaN.
            If ptsPerfVar.NumPoints = 0 Then
                Me.Average(pv.Name) = Double.NaN
                Me.Min(pv.Name) = Double.NaN
                Me.Max(pv.Name) = Double.NaN
                Me.StdDev(pv.Name) = Double.NaN
            Else
                If pv.Name = A.j.gc(9748) Then
                    Dim signHeel As Integer = 1
                    ' The sign is restored only if more than 75% of values were negative. Example:
                    ' 80 of 100 negative gives the negated average, with Min and Max the negated
                    ' smallest and largest magnitudes. StdDev stays unsigned.
                    If (negCount / pVals.Count) > 0.75 Then
                        signHeel = -1
                    End If
                    Me.Average(pv.Name) = signHeel * ptsPerfVar.GetAverage
                    Me.Min(pv.Name) = signHeel * ptsPerfVar.GetMinAbs
                    Me.Max(pv.Name) = signHeel * ptsPerfVar.GetMaxAbs
                    Me.StdDev(pv.Name) = ptsPerfVar.GetStandardDeviation
                Else
                    Me.Average(pv.Name) = ptsPerfVar.GetAverage
                    Me.Min(pv.Name) = ptsPerfVar.GetMin
                    Me.Max(pv.Name) = ptsPerfVar.GetMax
                    Me.StdDev(pv.Name) = ptsPerfVar.GetStandardDeviation
                End If
            End If

        Next

        TWS_Bin = GetBin(Me.Average(A.j.gc(5186)), TWSBins, TWS_Bounds)

        ' Bins use the averages just stored; the TWA bin takes the absolute value.
        TWA_Bin = GetBin(Math.Abs(Me.Average(A.j.gc(9748))), TWABins, TWA_Bounds)
        'passing now by reference because the XML for the analysis is compiled on the fly and needs the exact value used.   The calculations otherwise would not be consistent between the analysis and the presentation
        If Not IsNothing(cPolar) Then
            Try
                ' BSP_Bin and SOG_Bin use the same routine with different speed averages. A throw
                ' sets -1, and without a polar both keep their earlier values.
                BSP_Bin = ComputeBSP_Bin(Me.Average(A.j.gc(15667)), Me.Average(A.j.gc(5186)), Me.Average(A.j.gc(9748)), TWS_Bin, TWA_Bin, cPolar)
            Catch ex As Exception
                BSP_Bin = -1
            End Try

            Try
                SOG_Bin = ComputeBSP_Bin(Me.Average(A.j.gc(15707)), Me.Average(A.j.gc(5186)), Me.Average(A.j.gc(9748)), TWS_Bin, TWA_Bin, cPolar)
            Catch ex As Exception
                SOG_Bin = -1
            End Try

        End If

        Dim pvTbl As clPerfVarFromTable
        For Each pv As clPerfVariable In dcPerfVars.Values
            ' Table variables read their inputs through Value, so inputs may be built-in names or
            ' averages computed above. A NaN input makes the output NaN and skips evaluation, and
            ' flagged inputs are made absolute. 1D uses the first input, 2D the first two and
            ' MultiLin all, with the result rounded to the variable's Decimals. An exception skips
            ' the variable, leaving whatever it held.
            If pv.CalculationType = CalculatedPerfVarType.FromTable Then
                pvTbl = pv.PerfVarFromTable
                Dim InputVals() As Double
                ReDim InputVals(UBound(pvTbl.PredictVarNames))
                Dim bNaNInput As Boolean = False
                Try
                    For i As Integer = 0 To UBound(pvTbl.PredictVarNames)
                        If Double.IsNaN(Me.Value(pvTbl.PredictVarNames(i))) Then
                            Me.Average(pv.Name) = Double.NaN
                            bNaNInput = True
                            Exit For
                        Else
                            InputVals(i) = CDbl(Me.Value(pvTbl.PredictVarNames(i)))
                            If pvTbl.PredictVarAbs(i) Then
                                InputVals(i) = Math.Abs(InputVals(i))
                            End If
                        End If
                    Next
                    If bNaNInput Then Continue For

                    If pvTbl.TableType = clPerfVarFromTable.TableTypeEnum.Table1D Then
                        Me.Average(pv.Name) = pvTbl.Eval1D(InputVals(0))
                    ElseIf pvTbl.TableType = clPerfVarFromTable.TableTypeEnum.Table2D Then
                        Me.Average(pv.Name) = pvTbl.Eval2D(InputVals(0), InputVals(1))
                    ElseIf pvTbl.TableType = clPerfVarFromTable.TableTypeEnum.MultiLin Then
                        Me.Average(pv.Name) = pvTbl.EvalMultilin(InputVals)
                    End If
                    'trim values to avoid spurious writing of integers to doubles 
                    If Not Double.IsNaN(Me.Value(pv.Name)) Then    'Added 20110103
                        Me.Average(pv.Name) = Math.Round(Me.Average(pv.Name), pv.Decimals)
                    End If
                Catch ex As Exception
                    Continue For
                End Try

            End If
        Next


        For Each pv As clPerfVariable In dcPerfVars.Values

            ' Runs after the table pass, so a table result can be discretized. The value is
            ' blanked first, and a new one is written only when the source variable exists, is
            ' numeric and has a non-NaN average.
            If pv.IsCalculated AndAlso pv.CalculationType = CalculatedPerfVarType.Discretize Then
                Me.Average(pv.Name) = ""
                Dim pvDiscretize As New clPerfVarDiscretize
                If pvDiscretize.FromPerfVar(pv, "") Then
                    If dcPerfVars.ContainsKey(pvDiscretize.DiscretizedVar) Then
                        If dcPerfVars(pvDiscretize.DiscretizedVar).IsNumeric Then
                            If Not Double.IsNaN(Me.Average(pvDiscretize.DiscretizedVar)) Then
                                Me.Average(pv.Name) = pvDiscretize.Discretize(Me.Average(pvDiscretize.DiscretizedVar)).ToString
                            End If
                        End If
                    End If
                End If

            End If

        Next

        ' The first call fills manual-entry variables. The loop condition then selects variables
        ' that are text and not manual entry, excluding the Discretize ones set just above.
        Dim bFromTable As Boolean = ComputeSailPerf(inputDataPts_, _ptIndexStart, _ptIndexStop)
        For Each pv As clPerfVariable In dcPerfVars.Values
            If Not (pv.IsManualEntry Or Not pv.IsTextValue) Then
                If Not pv.IsCalculated OrElse pv.CalculationType <> CalculatedPerfVarType.Discretize Then
                    bFromTable = ComputeSailPerf(pv, inputDataPts_, _ptIndexStart, _ptIndexStop)
                End If
            End If

        Next

        ' Density relies on NumPoints set above and on the same DataFrequencySeconds.
        ComputeDataPointsDensity(DataFrequencySeconds)

        ComputePhaseDistance()
        ' Endpoints are read straight from the point range. GeoSPD is the straight-line range
        ' times 3600 over Duration: a range of 1.5 over 900 seconds gives 6.0.
        GPS_E_Start = phPts.GPS_E(_ptIndexStart)
        GPS_N_Start = phPts.GPS_N(_ptIndexStart)
        GPS_E_Finish = phPts.GPS_E(_ptIndexStop)
        GPS_N_Finish = phPts.GPS_N(_ptIndexStop)
        'added 20211103 - compute the GPS speeds, not the avg BSP
        Dim lastPos() As Double = JalneRel.LatLong.RangeBearingRadBetweenPoints(GPS_N_Start, GPS_E_Start, GPS_N_Finish, GPS_E_Finish)
        GeoSPD = JalneRel.Misc.MathRound(3600 * lastPos(0) / Duration, 2)
        GeoHDG = JalneRel.Misc.MathRound(JalneRel.Angles.RadToDeg360(lastPos(1)), 1)

        ' Runs last because it needs TWS_Bin and TWA_Bin from above.
        ComputePointDistribution(TWSBins, TWS_Bounds, TWABins, TWA_Bounds, DataFrequencySeconds)    'Based on the average of TWS and TWA during the phase 

        bComputedPhaseStats = True

        Return True
    End Function

    'Added 20201217. Handles affect of manual changes on perfvars.  Only recomputes Man Perf vars that are not text or dependent on other perf vars 
    Public Function ComputePhaseStatsManPerfVar(ByVal PTS As clDataPoints) As Boolean
        'This updates all the manual entries without recomputing the phase. 

        If HasPhaseType(PhaseTypeEnum.Antiphase) Then Return True

        'Make sure that the index values are already computed.. Fixed 20180316
        If _ptIndexStart < 0 OrElse _ptIndexStop < 0 OrElse (_ptIndexStart > _ptIndexStop) Then
            ' Indexes missing from an earlier run are resolved from phPts, so phPts must already
            ' be set; values are then read from PTS. Only manual-entry variables are refreshed,
            ' and every other stat is left as it was.
            _ptIndexStart = phPts.GetClosestPointIndexAfter(dtStart)
            _ptIndexStop = phPts.GetClosestPointIndexAfter(dtEnd)
            If _ptIndexStart < 0 OrElse _ptIndexStop < 0 OrElse _ptIndexStart > _ptIndexStop Then
                Return False
            End If
        End If


        Return ComputeSailPerf(PTS, _ptIndexStart, _ptIndexStop)


    End Function

    'Integrated 20120525
    Private Function ComputeSailPerf(ByVal PTS As clDataPoints, ByVal PtIndx_Start As Integer, ByVal PtIndx_Stop As Integer) As Boolean
        ' Refreshes manual-entry variables only. List-type ones go to the text overload, and
        ' angle, scalar and discrete-integer ones get a fresh average of the non-NaN points in the
        ' range; other types are skipped. Unlike the raw pass in ComputePhaseStats, no absolute
        ' values or sign handling are applied.
        If HasPhaseType(PhaseTypeEnum.Antiphase) Then Return True


        If PtIndx_Start < 0 OrElse PtIndx_Stop < 0 OrElse PtIndx_Start > PtIndx_Stop Then Return False

        Dim ptsPerfVar As JalneRel.clAverage
        For Each pv As clPerfVariable In dcPerfVars.Values
            If Not pv.IsManualEntry Then Continue For
            If pv.VariableType = PerfVarTypeEnum.FromList Then   'handle this differently since it is a text value 
                ComputeSailPerf(pv, PTS, PtIndx_Start, PtIndx_Stop)
            ElseIf pv.IsNumeric Then
                If pv.VariableType = PerfVarTypeEnum.Angle180 Then
                    ptsPerfVar = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle180)
                ElseIf pv.VariableType = PerfVarTypeEnum.Angle360 Then
                    ptsPerfVar = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Angle360)
                ElseIf pv.VariableType = PerfVarTypeEnum.Scalar Or pv.VariableType = PerfVarTypeEnum.DiscreteInt Then
                    ptsPerfVar = New JalneRel.clAverage(JalneRel.VariableTypeEnum.Scalar)
                Else
                    Continue For
                End If

                For ptIndex As Integer = PtIndx_Start To PtIndx_Stop
                    If Not PTS.IsNan(ptIndex, pv.Name) Then
                        ptsPerfVar.AddValue(PTS.Value(ptIndex, pv.Name))
                    End If
                Next
                If ptsPerfVar.NumPoints = 0 Then
                    Me.Average(pv.Name) = Double.NaN
                    Me.Min(pv.Name) = Double.NaN
                    Me.Max(pv.Name) = Double.NaN
                    Me.StdDev(pv.Name) = Double.NaN
                Else
                    Me.Average(pv.Name) = ptsPerfVar.GetAverage
                    Me.Min(pv.Name) = ptsPerfVar.GetMin
                    Me.Max(pv.Name) = ptsPerfVar.GetMax
                    Me.StdDev(pv.Name) = ptsPerfVar.GetStandardDeviation
                End If
            End If

        Next

        Return True

    End Function

    Private Function ComputeSailPerf(ByVal pv As clPerfVariable, ByVal PTS As clDataPoints, ByVal PtIndx_Start As Integer, ByVal PtIndx_Stop As Integer) As Boolean
        ' Text variables get one combined string of the non-empty point values from AverageStrings
        ' with the separator key. A placeholder key is used when the range is invalid or nothing
        ' remains, and their numeric stats are set to 0. Non-text variables are not touched and
        ' return True.
        If HasPhaseType(PhaseTypeEnum.Antiphase) Then Return True   'Do not compute any averages if this is an antiphase

        If pv.IsTextValue Then
            If PtIndx_Start < 0 OrElse PtIndx_Stop < 0 OrElse PtIndx_Start > PtIndx_Stop Then
                Me.Average(pv.Name) = A.j.gc(151901)
                Me.Min(pv.Name) = 0
                Me.Max(pv.Name) = 0
                Me.StdDev(pv.Name) = 0
                Return False
            End If

            Dim vals As New Generic.List(Of String)
            For i1 As Integer = PtIndx_Start To PtIndx_Stop
                Dim val As String = PTS.Value(i1, pv.Name)
                If Not String.IsNullOrEmpty(val) Then
                    vals.Add(val)
                End If
            Next
            Me.Average(pv.Name) = JalneRel.Misc.AverageStrings(vals, A.j.gc(6709), True)
            If String.IsNullOrEmpty(Me.Average(pv.Name)) Then
                Me.Average(pv.Name) = A.j.gc(151901)
            End If
            Me.Min(pv.Name) = 0
            Me.Max(pv.Name) = 0
            Me.StdDev(pv.Name) = 0

            Return True

        End If
        Return True
    End Function

    Public Sub CheckPhase(ByVal SailInventory As clSailList, ByVal PTS As clDataPoints, ByVal Events As clEvents, ByVal BoatDay As clBoatDay, ByVal bResetErrors As Boolean, ByVal NormalPhaseLength As Integer)

        ' Appends to WarningMessage and ErrorMessage unless bResetErrors is set. Data-coverage
        ' warnings come first and apply to antiphases too; phasing, event, sail, mode, tack and
        ' density checks follow for other phases. Any exception replaces ErrorMessage with a
        ' single message.
        Try
            If bResetErrors Then
                ErrorMessage = ""
                WarningMessage = ""
            End If

            If Me.dtStart < PTS.DateTime(0) Then
                WarningMessage = WarningMessage & A.j.gc(151910)
            End If
            If Me.dtEnd > PTS.DateTime(PTS.NumDataPoints - 1) Then
                WarningMessage = WarningMessage & A.j.gc(151997)
            End If
            Dim ev As clEvent

            'Check if first/last available data is significantly before/after phase start/stop.. 20170131
            Dim tTest As Date = Me.dtStart
            Dim bOffsetExists As Boolean = False
            ' When no point sits exactly at the start, the nearest point within 60 seconds is
            ' searched outward, trying +i before -i, so at equal distance the later point is
            ' reported. Example: points at start+3 and start-5 report start+3.
            If Not PTS.PointExists(Me.dtStart) Then
                For i As Integer = 1 To 60
                    If PTS.PointExists(dtStart.AddSeconds(i)) Then
                        tTest = dtStart.AddSeconds(i)
                        bOffsetExists = True
                        Exit For
                    End If
                    If PTS.PointExists(dtStart.AddSeconds(-i)) Then
                        tTest = dtStart.AddSeconds(-i)
                        bOffsetExists = True
                        Exit For
                    End If
                Next
                WarningMessage = WarningMessage & A.j.gc(152078) &
                    IIf(bOffsetExists, A.j.gc(152151) & tTest.ToString(A.j.gc(11076)), "") & A.j.gc(12160)
            End If

            tTest = Me.dtEnd
            bOffsetExists = False
            If Not PTS.PointExists(Me.dtEnd) Then
                For i As Integer = 1 To 60
                    If PTS.PointExists(dtEnd.AddSeconds(i)) Then
                        tTest = dtEnd.AddSeconds(i)
                        bOffsetExists = True
                        Exit For
                    End If
                    If PTS.PointExists(dtEnd.AddSeconds(-i)) Then
                        tTest = dtEnd.AddSeconds(-i)
                        bOffsetExists = True
                        Exit For
                    End If
                Next
                WarningMessage = WarningMessage & A.j.gc(152202) &
                    IIf(bOffsetExists, A.j.gc(152151) & tTest.ToString(A.j.gc(11076)), "") & A.j.gc(12160)
            End If

            'Trivial cases for antiphase are not treated as errors 
            If HasPhaseType(PhaseTypeEnum.Antiphase) Then Exit Sub

            'Phasing errors

            If HasPhaseType(PhaseTypeEnum.CompleteRace) And Not HasPhaseType(PhaseTypeEnum.Racing) Then
                ErrorMessage = ErrorMessage & A.j.gc(152279)
            End If
            If HasPhaseType(PhaseTypeEnum.CompleteRaceLeg) And Not HasPhaseType(PhaseTypeEnum.Racing) Then
                ErrorMessage = ErrorMessage & A.j.gc(152380)
            End If

            Dim tphase As New clPhase(Me.StartTime, Me.StopTime, dcPerfVars)
            tphase.MergeEventsIntoPhases(Events)

            ' Race is only checked when positive, but leg is always compared with the event value,
            ' even when it is -1.
            If RaceNum > 0 Then
                If RaceNum <> Events.GetRaceNumAtTime(StartTime) Then
                    ErrorMessage = ErrorMessage & A.j.gc(152487)
                End If
            End If

            If LegNum <> Events.GetLegAtTime(StartTime) Then
                ErrorMessage = ErrorMessage & A.j.gc(152617)
            End If

            'If the phase contains events, report them 
            If Not IsNothing(Events) Then
                ' Balance, misc, test start/stop and photo events are ignored; any other event
                ' inside the window, ends inclusive, adds a warning with its label.
                For i As Integer = 0 To UBound(Events.Ev)
                    ev = Events.Ev(i)
                    'Ignore start and stoptesting, mishap, etc... for now 
                    If ev.EventType = EventTypeEnum.GoodBalance OrElse ev.EventType = EventTypeEnum.BadBalance OrElse
                        ev.EventType = EventTypeEnum.MiscEvent OrElse ev.EventType = EventTypeEnum.StartTesting OrElse
                        ev.EventType = EventTypeEnum.StopTesting OrElse ev.EventType = EventTypeEnum.PhotoEvent Then
                        Continue For
                    ElseIf Me.StartTime <= ev.DateTime AndAlso Me.StopTime >= ev.DateTime Then
                        WarningMessage = WarningMessage & A.j.gc(152755) & ev.Label() & A.j.gc(152798)
                    End If
                Next
            End If

            'Note that some calling routines will call this routine without checking the deferred phase.  In such cases, if the phase has been deferred without checking the phase, this will check against the original sails.
            If Not Me.HasPhaseType(PhaseTypeEnum.CompleteRaceLeg) AndAlso Not Me.HasPhaseType(PhaseTypeEnum.CompleteRace) Then
                ' Sail checks run only for phases that are neither a complete race nor a complete
                ' race leg, and only when the events' default indexer is True for SailsUp. Their
                ' exceptions are discarded.
                If Events(EventTypeEnum.SailsUp) Then
                    Try
                        CheckPhaseSails(Events, SailInventory, False)
                    Catch ex As Exception
                    End Try
                End If
            End If


            'The previous errors are more serious than these 

            Select Case SailingMode
                Case SailingModeEnum.Upwind
                Case SailingModeEnum.Reaching
                Case SailingModeEnum.BroadReaching
                Case SailingModeEnum.Downwind
                Case Else
                    WarningMessage = WarningMessage & A.j.gc(152805) & SailingModeStr & A.j.gc(12160)
            End Select

            If PhaseTack = TackEnum.Both Then WarningMessage = WarningMessage & A.j.gc(152850)

            ' Thresholds are in percent: under 50 is an error and 50 to under 75 a warning. A
            ' density of -1 from ComputeDataPointsDensity counts as an error.
            If PointDensity < 50 Then
                ErrorMessage = ErrorMessage & A.j.gc(152923) & PointDensity & A.j.gc(152950)
            ElseIf PointDensity < 75 Then
                WarningMessage = WarningMessage & A.j.gc(152923) & PointDensity & A.j.gc(152950)
            End If

        Catch ex As Exception
            ErrorMessage = A.j.gc(152957) & ex.Message & A.j.gc(12160)
        End Try

    End Sub

    Public Sub CheckPhaseSails(ByVal Events As clEvents, ByVal SailInventory As clSailList, ByVal bResetErrors As Boolean)
        ' Warns when the events show no sails up at the start, on sail changes strictly after
        ' start up to and including stop, on a reef without a mainsail, and when this phase's
        ' SailsUp lacks a main or foresail. If the inventory has sails, label 10 checks staysail
        ' definitions against it. Otherwise, with a headsail or staysail up, it warns that the
        ' sails cannot be tested and exits.
        Dim tempSailsUp As New clSailsUp
        Dim sailtypeHeadsail As clSailType
        Dim sailtypeStaysail As clSailType
        If bResetErrors Then
            ErrorMessage = ""
            WarningMessage = ""
        End If
        If IsNothing(Events) OrElse IsNothing(Events.Ev) OrElse Events.Ev.Length = 0 Then
            WarningMessage = WarningMessage & A.j.gc(153000)
            Exit Sub
        End If

        'Check that at the start of the phase, there are sails up
        tempSailsUp = Events.GetSailsUpAtTime(Me.StartTime)
        If tempSailsUp.Mainsail = "" Then
            WarningMessage = WarningMessage & A.j.gc(153047)

        End If
        If tempSailsUp.Headsail = "" And tempSailsUp.Staysail = "" And tempSailsUp.Spinnaker = "" Then
            WarningMessage = WarningMessage & A.j.gc(153181)
        End If

        'Are they changed during the phase 
        Dim i As Integer
        For i = 0 To UBound(Events.Ev)
            If (Events.Ev(i).EventType = EventTypeEnum.SailsUp) And (Events.Ev(i).DateTime > Me.StartTime) And (Events.Ev(i).DateTime <= Me.StopTime) Then
                WarningMessage = WarningMessage & A.j.gc(153345) & Events.Ev(i).DateTimeStr & A.j.gc(12160)
            End If
        Next
        If Me.SailsUp.Mainsail = "" And SailsUp.MainsailReef <> 0 Then
            WarningMessage = WarningMessage & A.j.gc(153418)
        End If


        Dim bValidSail As Boolean = True
        If SailsUp.Mainsail = "" Then bValidSail = False
        If SailsUp.Headsail = "" And SailsUp.Staysail = "" And SailsUp.Spinnaker = "" Then bValidSail = False
        If Not bValidSail Then WarningMessage = WarningMessage & A.j.gc(153515) & Me.SailsUp.Label & A.j.gc(152798)

        sailtypeHeadsail = Nothing
        sailtypeStaysail = Nothing
        If Not IsNothing(SailInventory) Then
            If Not IsNothing(SailInventory.AllSails) Then
                If SailInventory.AllSails.Length > 0 Then
                    If Me.SailsUp.Headsail = "" Then
                        sailtypeHeadsail = Nothing
                    Else
                        sailtypeHeadsail = SailInventory.GetSailType(Me.SailsUp.Headsail)
                    End If
                    If Me.SailsUp.Staysail = "" Then
                        sailtypeStaysail = Nothing
                    Else
                        sailtypeStaysail = SailInventory.GetSailType(Me.SailsUp.Staysail)
                    End If
                    GoTo 10
                End If
            End If
        End If
        '
        '  if the sails cannot be tested and no sails are up on either headsail or staysail, there is nothing to report
        '
        If Me.SailsUp.Headsail = "" And Me.SailsUp.Staysail = "" Then GoTo 20
        WarningMessage = WarningMessage & A.j.gc(153588) & Me.SailsUp.Label & A.j.gc(153683)
        Exit Sub
10:     If Me.SailsUp.Spinnaker = "" Then
            If Me.SailsUp.Headsail = "" AndAlso Me.SailsUp.Staysail <> "" AndAlso (sailtypeStaysail IsNot Nothing) Then
                If sailtypeStaysail.IsStaysail Then
                    ' if this sail was without a headsail, warn the user that the staysail may not be defined correctly
                    WarningMessage = WarningMessage & A.j.gc(153692) & Me.SailsUp.Label & A.j.gc(153683)
                    Exit Sub
                End If
            ElseIf Me.SailsUp.Staysail = "" AndAlso Me.SailsUp.Headsail <> "" AndAlso (sailtypeHeadsail IsNot Nothing) Then
                If sailtypeHeadsail.IsStaysail Then
                    ' if this sail was without a headsail, warn the user that the staysail may not be defined correctly
                    WarningMessage = WarningMessage & A.j.gc(153692) & Me.SailsUp.Label & A.j.gc(153683)
                    Exit Sub
                End If
            ElseIf Me.SailsUp.Headsail <> "" AndAlso Me.SailsUp.Staysail <> "" AndAlso (sailtypeHeadsail IsNot Nothing) AndAlso (sailtypeStaysail IsNot Nothing) Then
                If sailtypeHeadsail.IsStaysail AndAlso sailtypeStaysail.IsStaysail Then
                    'if we have both the headsail and staysail up but both are labelled as staysails indicate an error
                    WarningMessage = WarningMessage & A.j.gc(153733) & Me.SailsUp.Label & A.j.gc(153683)
                    Exit Sub
                End If
            End If
            If Me.SailsUp.Headsail <> "" AndAlso Me.SailsUp.Staysail <> "" AndAlso (sailtypeHeadsail IsNot Nothing) AndAlso (sailtypeStaysail IsNot Nothing) Then
                If Not sailtypeHeadsail.IsStaysail AndAlso Not sailtypeStaysail.IsStaysail Then
                    'both the headsail and staysail are up but neither is labelled as a staysail
                    WarningMessage = WarningMessage & A.j.gc(153770) & Me.SailsUp.Label & A.j.gc(153683)
                End If
            End If

        End If
20:

    End Sub
    Public Sub CheckPhaseNoTacksJibes(ByVal TJ() As clTackJibe, ByVal bResetErrors As Boolean)
        ' Adds one warning per tack or jibe whose time lies inside the window, ends inclusive.
        If bResetErrors Then
            ErrorMessage = ""
            WarningMessage = ""
        End If

        If IsNothing(TJ) OrElse TJ.Length = 0 Then
            Exit Sub
        End If

        For i As Integer = 0 To UBound(TJ)
            If TJ(i).DateTime >= Me.StartTime And TJ(i).DateTime <= Me.StopTime Then
                WarningMessage = WarningMessage & A.j.gc(153863) & IIf(TJ(i).IsTack, A.j.gc(153898), A.j.gc(153907)) & A.j.gc(128081) & TJ(i).DateTime.ToString(A.j.gc(11076)) & A.j.gc(12160)
            End If
        Next

    End Sub

    'Added 20180726 : Phase can be updated with an independent set of events (i.e. manual race num and leg changes 
    Public Sub UpdateRaceAndLegNum(ByVal Evs As clEvents)
        ' Passes the event array on, so Evs itself must not be Nothing.
        UpdateRaceAndLegNum(Evs.Ev)
    End Sub
    'Updates the phase properties: RaceNum, LegNum, and DogLeg with the most recent data record at start date 

    'Divides the phases into race num and leg num (including race startgun and marks)
    'Added 20180726: Procedure largely rewritten
    Public Sub UpdateRaceAndLegNum(ByVal Ev() As clEvent)
        ' The local LegNum shadows the field; results are written to the fields only at the end.
        Dim race As Integer
        Dim LegNum As Integer
        Dim bDogLeg As Boolean = False
        Dim raceStep0 As Integer = -1

        If IsNothing(Ev) Then Exit Sub
        If Ev.Length = 0 Then Exit Sub

        race = -1
        LegNum = -1
        bDogLeg = False

        ' A prestart phase gets race 0 and leg 0, and takes the race number of the first start gun
        ' inside the window.
        If HasPhaseType(PhaseTypeEnum.Prestart) Then
            race = 0
            LegNum = 0
            For i As Integer = 0 To UBound(Ev)
                If Ev(i).EventType = EventTypeEnum.RaceStartGun Then
                    If Ev(i).DateTime >= StartTime Then
                        If Ev(i).DateTime <= StopTime Then
                            race = Ev(i).RaceOrMarkNum
                            Exit For
                        End If
                    End If
                End If
            Next
        Else

            'Step 0: If the phase starts < 5 minutes before a race event, assign the racenum to that race 
            For y As Integer = 0 To UBound(Ev)
                ' Step 0: a start gun up to 300 seconds after StartTime makes the phase that
                ' race's leg 0. Example: a phase at 09:57 and a gun for race 2 at 10:00 give race
                ' 2, leg 0. The loop expects events in time order and stops at the first event
                ' more than 300 seconds after StartTime.
                If Ev(y).DateTime.AddSeconds(-300) > StartTime Then Exit For
                If Ev(y).EventType = EventTypeEnum.RaceStartGun Then
                    If StartTime >= Ev(y).DateTime.AddSeconds(-300) And StartTime < Ev(y).DateTime Then
                        race = Ev(y).RaceOrMarkNum
                        raceStep0 = race
                        LegNum = 0
                        bDogLeg = False
                    End If
                End If
            Next

            ' Scan the events to find racenum leading up to the phase start 
            For k As Integer = 0 To UBound(Ev)
                ' Replays race events up to StartTime inclusive. A gun starts leg 1, and a mark n
                ' moves to leg n+1, unless the next event has the same number and is a dog leg,
                ' which keeps leg n with the dog-leg flag. Example: gun for race 2 at 10:00 and
                ' mark 1 at 10:02 give race 2, leg 2 for a phase at 10:03.
                If Ev(k).DateTime > StartTime Then Exit For
                If Ev(k).IsRaceEvent Then
                    If Ev(k).EventType = EventTypeEnum.RaceStartGun Then
                        race = Ev(k).RaceOrMarkNum       'A racegun defines the start of races
                        LegNum = 1
                        bDogLeg = False
                    ElseIf Ev(k).EventType = EventTypeEnum.RaceMark Then
                        LegNum = Ev(k).RaceOrMarkNum + 1
                        bDogLeg = False
                        If UBound(Ev) > k Then
                            If Ev(k + 1).RaceOrMarkNum = Ev(k).RaceOrMarkNum And Ev(k + 1).IsDogLeg Then
                                LegNum = Ev(k).RaceOrMarkNum
                                bDogLeg = True
                            End If
                        End If
                    ElseIf Ev(k).EventType = EventTypeEnum.RaceFinish Then
                        ' A finish before StartTime leaves the phase outside any race unless
                        ' step 0 found an upcoming start gun.
                        race = raceStep0
                        bDogLeg = False
                        LegNum = If(raceStep0 = -1, -1, 0)
                    End If
                End If
            Next
        End If

        ' Written even when nothing matched, so a phase with no preceding race events and no step
        ' 0 match ends with race and leg -1.
        Me.RaceNum = race
        Me.LegNum = LegNum
        Me.IsDogLeg = bDogLeg

    End Sub

#End Region

End Class
End Namespace
