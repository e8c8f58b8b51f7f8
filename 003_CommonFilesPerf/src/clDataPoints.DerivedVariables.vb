' Fills the calculated columns of the data-point table from logged values. It computes derivatives
' by central difference, discretized text values, a day/night flag from sunrise and sunset times,
' and crossover group membership from binned TWS/TWA. ComputeCalculatedVariables_NotThread runs a
' first day-night pass, then the polar-based variables, then two fixed formula variables, then
' every non-crossover calculated variable in CalculationOrder, and finally a configured day-night
' pass. Crossover variables are computed separately, either directly or through a worker thread
' that the caller waits on. Every loop polls the shared CancelCalc flag and reports ERR_CANCELLED
' when it is set, and the per-variable helpers return an invalid-point count, where NumDataPoints
' means the whole variable failed.
Imports CommonFilesUtil
Imports CommonFilesUtil.frmProgress
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.modUtilities
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.LogFileThreadObjects
Imports MathNet.Numerics.RootFinding
Imports System.Threading

Partial Public Class clDataPoints

    ''' <summary>
    ''' Worker used only by ComputeCrossoverVariables_Thread; it is created at the start of that
    ''' method and set back to Nothing before it returns.
    ''' </summary>
    Dim LogFileThread As cComputeCrossoverVariables_Thread
    ''' <summary>
    ''' Reset to False at the start of each public entry point and polled inside every per-point
    ''' loop; nothing in these methods sets it to True.
    ''' </summary>
    Dim CancelCalc As Boolean
    ''' <summary>
    ''' Returns the number of points whose computation threw, or NumDataPoints with ErrMsg set when
    ''' the definition or source variable is unusable; points set to NaN because of gaps or NaN
    ''' inputs are not counted.
    ''' </summary>
    Private Function ComputeDerivative(ByVal d As clPerfVariable, ByRef ErrMsg As String) As Integer
        'compute derivative variables
        Dim ReturnVal As Integer = 0

        If Information.IsNothing(d) Then
            ErrMsg = "Input variable is not defined"
            Return Me.NumDataPoints
        End If

        If Not d.CalculationType = CalculatedPerfVarType.Derivative Then
            ErrMsg = "Input variable is not a derivative type"
            Return Me.NumDataPoints
        End If

        Try
            ' The formula is expected as Chr(3) & "D(name)", so Chr(3) & "D(BSP)" yields "BSP";
            ' TrimEnd strips every trailing ")" character, not just one.
            Dim SourceVariable As String = d.CalculationFormula.Replace(Chr(3) & "D(", "").TrimEnd(")"c) 'name of the variable to be differentiated
            If Not dcPerfVars.ContainsKey(SourceVariable) Then
                ErrMsg = String.Format("variable '{0}' is not a defined variable name", SourceVariable)
                Return Me.NumDataPoints
            End If
            Dim srcVar As clPerfVariable = dcPerfVars(SourceVariable)
            If Not dcPerfVars(SourceVariable).IsNumeric Then
                ErrMsg = String.Format("source variable '{0}' is not a numeric data type", SourceVariable)
                Return Me.NumDataPoints
            End If

            ' The first and last points lack a neighbour on one side, so they are set to 0 rather
            ' than computed.
            Me.Value(0, d.Name) = 0
            Me.Value(Me.NumDataPoints - 1, d.Name) = 0

            ' With fewer than three points the loop body never runs and only the two end values
            ' are written.
            For i As Integer = 1 To Me.NumDataPoints - 2
                If CancelCalc Then
                    ErrMsg = modPerformanceClasses.ERR_CANCELLED
                    Return Me.NumDataPoints
                End If
                If i Mod 100 = 0 Then eh.SetProgressBarValue(i, Me.NumDataPoints)

                Try
                    ' Central difference over two intervals; DateDiff counts whole seconds, so two
                    ' neighbours inside the same second give 0 and fall into the NaN branch below.
                    Dim SecDiff As Double = DateAndTime.DateDiff(DateInterval.Second, Me.DateTime(i - 1), Me.DateTime(i + 1))
                    ' Gap rule: the point becomes NaN if any of the three samples is NaN, the span
                    ' is zero, or the span exceeds 5 × RawDataFreq, so readings are never
                    ' differentiated across a logging gap.
                    If Me.IsNan(i - 1, SourceVariable) OrElse Me.IsNan(i, SourceVariable) OrElse Me.IsNan(i + 1, SourceVariable) OrElse SecDiff < 0.001 OrElse SecDiff > (5 * Me.RawDataFreq) Then
                        Me.Value(i, d.Name) = Double.NaN
                    Else
                        Dim v0 As Double = Me.Value(i - 1, SourceVariable)
                        Dim v1 As Double = Me.Value(i + 1, SourceVariable)

                        ' Angles are unwrapped before differencing: with v0 = 350 and v1 = 10, the
                        ' difference of -340 makes v1 become 370, giving +20 over SecDiff instead
                        ' of -340.
                        If srcVar.VariableType = PerfVarTypeEnum.Angle180 Or srcVar.VariableType = PerfVarTypeEnum.Angle360 Then
                            'adjust angle variables
                            Do Until Math.Abs(v1 - v0) <= 180
                                If v1 > v0 Then
                                    v1 -= 360
                                Else
                                    v1 += 360
                                End If
                            Loop
                        End If

                        ' Rounded to the derived variable's own Decimals setting, for example 20 /
                        ' 2 s = 10 per second.
                        Me.Value(i, d.Name) = Misc.MathRound((v1 - v0) / SecDiff, d.Decimals)
                    End If

                Catch ex As Exception
                    ' A per-point failure writes NaN and adds to the count; only the first 100
                    ' failures are logged, and the 101st logs a single suppression notice.
                    Me.Value(i, d.Name) = Double.NaN
                    If ReturnVal < 100 Then
                        eh.Message(String.Format("Error computing derivative at index {0}: {1}", i, ex.Message), clErrorHandling.MessageTypeEnum.Verbose)
                    ElseIf ReturnVal = 100 Then
                        eh.Message("Further detailed errors suppressed", clErrorHandling.MessageTypeEnum.Verbose)
                    End If
                    ReturnVal += 1
                End Try
            Next

        Catch ex As Exception
            ' An unexpected failure outside the point loop only sets ErrMsg; the count reached so
            ' far is still returned, and points not yet visited keep their previous values.
            ErrMsg = ex.Message
        End Try

        Return ReturnVal

    End Function
    ''' <summary>
    ''' Maps each source value through a clPerfVarDiscretize built from the variable's definition
    ''' and stores the result as text. Each distinct value is registered on the variable through
    ''' AddTextField, and the list is sorted once the loop ends. Returns the count of failed points,
    ''' or NumDataPoints on setup failure.
    ''' </summary>
    Private Function ComputeDiscretizeVariable(ByVal d As clPerfVariable, ByRef ErrMsg As String) As Integer
        'compute discretized performance variables
        Dim ReturnVal As Integer = 0

        If Information.IsNothing(d) Then
            ErrMsg = "Input variable is not defined"
            Return Me.NumDataPoints
        End If

        If Not d.CalculationType = CalculatedPerfVarType.Discretize Then
            ErrMsg = "Input variable is not a discretize type"
            Return Me.NumDataPoints
        End If

        Try
            Dim disc As New clPerfVarDiscretize
            ErrMsg = ""
            ' FromPerfVar parses the definition; when it fails, the method returns at once with
            ' whatever ErrMsg it left.
            If Not disc.FromPerfVar(d, ErrMsg) Then Return Me.NumDataPoints

            ' These throws land in the outer Catch, so an undefined or non-numeric source is
            ' reported through ErrMsg while the returned count stays 0.
            If Not dcPerfVars.ContainsKey(disc.DiscretizedVar) Then Throw New Exception("source variable is not defined: '" & disc.DiscretizedVar & "'")
            If Not dcPerfVars(disc.DiscretizedVar).IsNumeric Then Throw New Exception("source variable is not a numeric data type: '" & disc.DiscretizedVar & "'")

            For i = 0 To Me.NumDataPoints - 1
                If CancelCalc Then
                    ErrMsg = modPerformanceClasses.ERR_CANCELLED
                    Return Me.NumDataPoints
                End If
                If i Mod 100 = 0 Then eh.SetProgressBarValue(i, Me.NumDataPoints)

                Try
                    ' A NaN source gives an empty text value and is not counted as invalid.
                    If Me.IsNan(i, disc.DiscretizedVar) Then
                        Me.Value(i, d.Name) = ""
                        Continue For
                    End If
                    Dim DiscretizeFrom As Double = Me.Value(i, disc.DiscretizedVar)
                    Dim DiscretizeTo As Double = disc.Discretize(DiscretizeFrom)
                    ' Every computed value is passed to AddTextField, so the variable collects the
                    ' set of text categories that actually occur in the data.
                    d.AddTextField(DiscretizeTo.ToString)
                    Me.Value(i, d.Name) = DiscretizeTo.ToString
                Catch ex As Exception
                    ' Unlike the NaN-source case, a thrown error stores Double.NaN in this column
                    ' and is counted.
                    Me.Value(i, d.Name) = Double.NaN
                    If ReturnVal < 100 Then
                        eh.Message(String.Format("Error discretizing variable at index {0}: {1}", i, ex.Message), clErrorHandling.MessageTypeEnum.Verbose)
                    ElseIf ReturnVal = 100 Then
                        eh.Message("Further detailed errors suppressed", clErrorHandling.MessageTypeEnum.Verbose)
                    End If
                    ReturnVal += 1
                End Try
            Next

            ' Sorting happens once, after all fields have been added, rather than on each insert.
            d.SortDiscretizedValueFields()

        Catch ex As Exception
            ErrMsg = ex.Message
        End Try

        Return ReturnVal

    End Function
    ''' <summary>
    ''' Runs the full chain of calculated variables in a fixed order. It returns False only on
    ''' cancellation or an unhandled exception; per-variable errors are reported through eh and the
    ''' run continues.
    ''' </summary>
    Public Function ComputeCalculatedVariables_NotThread(ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByVal PerfPolar As clPolar, ByVal UpBSPTarget As clInterpLine, ByVal UpTWATarget As clInterpLine, ByVal DnBSPTarget As clInterpLine, ByVal DnTWATarget As clInterpLine, ByVal UpwindTWATolerance_ As Double, ByVal DownwindTWATolerance_ As Double, ByVal eh As clErrorHandling) As Boolean
        'computes all variables calculated from other logged variables

        Try
            Me.CancelCalc = False

            Dim ErrMsg As String = ""
            Dim BoatPolarComputed As Boolean = False
            Dim NumComputedInvalid As Integer = 0 'number of invalid computed values

            If Information.IsNothing(eh) Then eh = New clErrorHandling
            ' An empty table counts as success, and nothing is computed.
            If Not Me.HasDataPoints Then Return True


            eh.Message("Calculating variables...", clErrorHandling.MessageTypeEnum.Verbose)

            'compute daytime variable first
            '------------------------------------------------------------------
            eh.Message("Computing day-night variable...", clErrorHandling.MessageTypeEnum.ParameterExport)

            ErrMsg = ""
            ' The first day-night pass uses a sun angle of 0, so the column holds values before
            ' the later passes run; a failure is reported as all points invalid. It is recomputed
            ' at the end with the configured angle when that variable is defined.
            NumComputedInvalid = IIf(ComputeDay_Night(0, ErrMsg), 0, Me.NumDataPoints)

            eh.SetProgressBarValue(0)

            eh.Message(String.Format("Computing day-night variable - Num invalid computed values = {0}", NumComputedInvalid), clErrorHandling.MessageTypeEnum.FinalAnswer)

            'compute the BoatPolar variable
            '------------------------------------------------------------------
            ErrMsg = ""
            eh.Message("Computing performance variables - boat speed and VMG...", clErrorHandling.MessageTypeEnum.ParameterExport)

            ' The result is only used in the message below; a polar failure does not stop the
            ' remaining calculations.
            BoatPolarComputed = ComputeCalculatedVarsFromPolar(PerfPolar, UpBSPTarget, UpTWATarget, DnBSPTarget, DnTWATarget, UpwindTWATolerance_, DownwindTWATolerance_)

            eh.Message(String.Format("Computing performance variables - boat speed and VMG {0}", IIf(BoatPolarComputed, "", "(see error message above)")), clErrorHandling.MessageTypeEnum.FinalAnswer)

            'compute all variables calculated from other variables
            '------------------------------------------------------------------
            For Each s In {VARNAME_LINE_HEEL, VARNAME_BSPPCT}
                ' Only these two names, and only when defined as Formula, are computed here. They
                ' are not excluded from SortedVarNames, so they are calculated again in the
                ' ordered loop, and ErrMsg from this pass is not checked.
                If Me.dcPerfVars.ContainsKey(s) Then
                    If Me.dcPerfVars(s).CalculationType = CalculatedPerfVarType.Formula Then
                        eh.Message(String.Format("Computing variable '{0}'...", s), clErrorHandling.MessageTypeEnum.ParameterExport)
                        NumComputedInvalid = CalculateVariable_Formula(Me.dcPerfVars(s), ErrMsg)
                        eh.Message(String.Format("Finished computing variable '{0}' - Num invalid computed values = {1}", s, NumComputedInvalid), clErrorHandling.MessageTypeEnum.FinalAnswer)
                    End If
                End If
            Next

            'compute all user-defined calculated variables in their calculation sort order, except crossovers
            '------------------------------------------------------------------
            Dim SortedVarNames As List(Of String) = (From c In Me.dcPerfVars Order By c.Value.CalculationOrder Where Not c.Value.CalculationType = CalculatedPerfVarType.Crossover Select c.Key).ToList
            ' Variables run in CalculationOrder, so a variable that reads another calculated
            ' column must have a higher order. Calculation types not listed in the Select Case,
            ' including crossovers, are left untouched here.
            For Each s In SortedVarNames
                Dim dgVar As clPerfVariable = Me.dcPerfVars(s)
                Select Case dgVar.CalculationType
                    Case CalculatedPerfVarType.Formula
                        eh.Message(String.Format("Computing 'Formula' variable '{0}'...", s), clErrorHandling.MessageTypeEnum.ParameterExport)
                        ErrMsg = ""
                        NumComputedInvalid = CalculateVariable_Formula(dgVar, ErrMsg)
                        eh.Message(String.Format("Finished computing calculated variable '{0}' - Num invalid computed values = {1}", s, NumComputedInvalid), clErrorHandling.MessageTypeEnum.FinalAnswer)
                        ' An error is reported and the loop moves on to the next variable; only
                        ' ERR_CANCELLED ends the whole run with False. The same pattern repeats
                        ' for each calculation type below.
                        If Not String.IsNullOrEmpty(ErrMsg) Then
                            eh.Message(String.Format("Error '{0}': {1}", ErrMsg, REMOVE_VARIABLE_FROM_PARAM_FILE), clErrorHandling.MessageTypeEnum.FinalAnswer)
                            If ErrMsg = ERR_CANCELLED Then Return False
                        End If
                    Case CalculatedPerfVarType.FromTable
                        eh.Message(String.Format("Computing 'FromTable' variable '{0}'...", s), clErrorHandling.MessageTypeEnum.ParameterExport)
                        ErrMsg = ""
                        NumComputedInvalid = CalculateVariable_FromTable(dgVar, ErrMsg)
                        eh.Message(String.Format("Finished computing calculated variable '{0}' - Num invalid computed values = {1}", s, NumComputedInvalid), clErrorHandling.MessageTypeEnum.FinalAnswer)
                        If Not String.IsNullOrEmpty(ErrMsg) Then
                            eh.Message(String.Format("Error '{0}': {1}", ErrMsg, REMOVE_VARIABLE_FROM_PARAM_FILE), clErrorHandling.MessageTypeEnum.FinalAnswer)
                            If ErrMsg = ERR_CANCELLED Then Return False
                        End If
                    Case CalculatedPerfVarType.Average
                        eh.Message(String.Format("Computing 'Average' variable '{0}'...", s), clErrorHandling.MessageTypeEnum.ParameterExport)
                        ErrMsg = ""
                        NumComputedInvalid = CalculateVariable_Average(dgVar, ErrMsg)
                        eh.Message(String.Format("Finished computing calculated variable '{0}' - Num invalid computed values = {1}", s, NumComputedInvalid), clErrorHandling.MessageTypeEnum.FinalAnswer)
                        If Not String.IsNullOrEmpty(ErrMsg) Then
                            eh.Message(String.Format("Error '{0}': {1}", ErrMsg, REMOVE_VARIABLE_FROM_PARAM_FILE), clErrorHandling.MessageTypeEnum.FinalAnswer)
                            If ErrMsg = ERR_CANCELLED Then Return False
                        End If
                    Case CalculatedPerfVarType.Derivative
                        eh.Message(String.Format("Computing 'Derivative' variable '{0}'...", s), clErrorHandling.MessageTypeEnum.ParameterExport)
                        ErrMsg = ""
                        NumComputedInvalid = ComputeDerivative(dgVar, ErrMsg)
                        eh.Message(String.Format("Finished computing calculated variable '{0}' - Num invalid computed values = {1}", s, NumComputedInvalid), clErrorHandling.MessageTypeEnum.FinalAnswer)
                        If Not String.IsNullOrEmpty(ErrMsg) Then
                            eh.Message(String.Format("Error '{0}': {1}", ErrMsg, REMOVE_VARIABLE_FROM_PARAM_FILE), clErrorHandling.MessageTypeEnum.FinalAnswer)
                            If ErrMsg = ERR_CANCELLED Then Return False
                        End If
                    Case CalculatedPerfVarType.Discretize
                        eh.Message(String.Format("Computing 'discretize' variable '{0}'...", s), clErrorHandling.MessageTypeEnum.ParameterExport)
                        ErrMsg = ""
                        NumComputedInvalid = ComputeDiscretizeVariable(dgVar, ErrMsg)
                        eh.Message(String.Format("Finished computing calculated variable '{0}' - Num invalid computed values = {1}", s, NumComputedInvalid), clErrorHandling.MessageTypeEnum.FinalAnswer)
                        If Not String.IsNullOrEmpty(ErrMsg) Then
                            eh.Message(String.Format("Error '{0}': {1}", ErrMsg, REMOVE_VARIABLE_FROM_PARAM_FILE), clErrorHandling.MessageTypeEnum.FinalAnswer)
                            If ErrMsg = ERR_CANCELLED Then Return False
                        End If
                End Select
            Next

            ' Second day-night pass, this time with the sun angle configured in the variable's
            ' formula.
            If Me.dcPerfVars.ContainsKey(VARNAME_DAY_NIGHT) Then
                'the Day-Night variable errors have turned out to be confusing for users and are difficult to resolve, so change it to just a warning message
                eh.Message("Computing variable: " & VARNAME_DAY_NIGHT, clErrorHandling.MessageTypeEnum.ParameterExport)
                Dim SunAngle As Double = 0
                Dim s2s As clPerfVariable = Me.dcPerfVars(VARNAME_DAY_NIGHT)

                ' The angle is the second field of CalculationFormula split on CommaSep; when that
                ' field is numeric, such as "6", SunAngle becomes 6, and an empty or non-numeric
                ' field leaves 0.
                If s2s.CalculationFormula.Contains(CommaSep) Then
                    Dim r = Split(s2s.CalculationFormula, CommaSep)
                    If Not String.IsNullOrEmpty(r(1)) Then
                        If modUtilities.IsNumeric(r(1)) Then
                            SunAngle = r(1)
                        End If
                    End If
                End If
                ' BoatPolarComputed is reused to hold the day-night result; errors other than
                ' cancellation are only reported, and the method still returns True.
                BoatPolarComputed = ComputeDay_Night(SunAngle, ErrMsg)
                eh.Message("Computing day-night variable - Time to complete calculation: " & (eh.GetCodeExecutionMillisec(True) / 1000) & "s", clErrorHandling.MessageTypeEnum.Verbose)
                If Not BoatPolarComputed Then
                    If ErrMsg = ERR_CANCELLED Then
                        eh.Message(ERR_CANCELLED, clErrorHandling.MessageTypeEnum.FinalAnswer)
                        Return False
                    Else
                        eh.Message("Error computing day-night variable: " & ErrMsg, clErrorHandling.MessageTypeEnum.FinalAnswer)
                    End If
                End If
            End If

            ' These two message categories are cleared before the final message is posted.
            eh.Clear(clErrorHandling.MessageTypeEnum.CrossoverPointParam)
            eh.Clear(clErrorHandling.MessageTypeEnum.PerformancePolarVersion)

            eh.Message("Finished computing variables.", clErrorHandling.MessageTypeEnum.FinalAnswer)
            Return True

        Catch ex As Exception
            ' Any unhandled exception yields False without a message.
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Writes 1 (day) or 0 (night) to every point by comparing its time with sunrise and sunset
    ''' computed at the position and date of a reference point. Returns False with ErrMsg on
    ''' cancellation or an exception; points already written keep their values.
    ''' </summary>
    Private Function ComputeDay_Night(ByVal SunAngleBelowHorizon As Double, ByRef ErrMsg As String) As Boolean
        'determine day or night based on sunrise and sunset time

        Try
            ' The initial sunrise and sunset use the first point's GPS position and date.
            Dim SunRise As Date = LatLong.GetSunriseSunsetTime(Me.GPS_N(0), Me.GPS_E(0), Me.DateTime(0), True, SunAngleBelowHorizon)
            Dim SunSet As Date = LatLong.GetSunriseSunsetTime(Me.GPS_N(0), Me.GPS_E(0), Me.DateTime(0), False, SunAngleBelowHorizon)
            Dim dtPrev As Date

            ' The computed time of day is placed on the data point's own calendar date by
            ' formatting both as text and converting back to Date, so the comparisons below are
            ' always within one date.
            SunRise = Me.DateTime(0).ToString(DateFormat) & " " & SunRise.ToString(TimeFormatAMPM)
            SunSet = Me.DateTime(0).ToString(DateFormat) & " " & SunSet.ToString(TimeFormatAMPM)

            dtPrev = Me.DateTime(0)

            For i As Integer = 0 To Me.NumDataPoints - 1
                If i Mod 100 = 0 Then eh.SetProgressBarValue(i, Me.NumDataPoints)

                If CancelCalc Then
                    ErrMsg = modPerformanceClasses.ERR_CANCELLED
                    Return False
                End If
                ' Recomputation happens when the date changes or when more than 60 minutes have
                ' passed since the last recompute; because dtPrev moves only here, a continuous
                ' log is refreshed about hourly as the position changes.
                If SunRise.DayOfYear <> Me.DateTime(i).DayOfYear OrElse Math.Abs(DateAndTime.DateDiff(DateInterval.Minute, dtPrev, Me.DateTime(i))) > 60 Then
                    'recompute the sunset and sunrise time for the new day
                    SunRise = LatLong.GetSunriseSunsetTime(Me.GPS_N(i), Me.GPS_E(i), Me.DateTime(i), True, SunAngleBelowHorizon)
                    SunSet = LatLong.GetSunriseSunsetTime(Me.GPS_N(i), Me.GPS_E(i), Me.DateTime(i), False, SunAngleBelowHorizon)
                    SunRise = Me.DateTime(i).ToString(DateFormat) & " " & SunRise.ToString(TimeFormatAMPM)
                    SunSet = Me.DateTime(i).ToString(DateFormat) & " " & SunSet.ToString(TimeFormatAMPM)
                    dtPrev = Me.DateTime(i)
                End If

                ' Usual case: day is inclusive between the two times, so with sunrise at 06:00 and
                ' sunset at 18:00, a point at 12:00 gives 1 and one at 20:00 gives 0.
                If SunRise < SunSet Then
                    If Me.DateTime(i) >= SunRise And Me.DateTime(i) <= SunSet Then
                        Me.Value(i, VARNAME_DAY_NIGHT) = 1
                    Else
                        Me.Value(i, VARNAME_DAY_NIGHT) = 0
                    End If
                Else
                    ' When sunset falls before sunrise on the same date, day is before sunset or
                    ' after sunrise: with sunrise at 10:00 and sunset at 02:00, a point at 01:00
                    ' gives 1, 05:00 gives 0 and 11:00 gives 1.
                    If Me.DateTime(i) <= SunSet Then
                        Me.Value(i, VARNAME_DAY_NIGHT) = 1
                    ElseIf Me.DateTime(i) <= SunRise Then
                        Me.Value(i, VARNAME_DAY_NIGHT) = 0
                    Else
                        Me.Value(i, VARNAME_DAY_NIGHT) = 1
                    End If
                End If

            Next

            Return True

        Catch ex As Exception
            ' Any exception stops the pass and is returned through ErrMsg with False.
            ErrMsg = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs the crossover computation on a worker and waits for it. The worker's error message
    ''' becomes err, and the method returns True only when that message is empty.
    ''' </summary>
    Public Function ComputeCrossoverVariables_Thread(ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByVal CrossoverElements As List(Of clCrossoverElement), ByRef err As String) As Boolean
        'computes all crossover polar analysis variables (runs as thread)

        Me.CancelCalc = False
        err = ""
        LogFileThread = New cComputeCrossoverVariables_Thread(Me, dcPerfVars, CrossoverElements, eh)
        LogFileThread.StartThread()
        While LogFileThread.IsRunning
            ' DoEvents keeps the UI processing messages while waiting, so form events can still
            ' run during the calculation.
            Application.DoEvents()
        End While
        err = LogFileThread.ThreadErrorMessage
        Thread.Sleep(100)
        ' The thread is aborted and both references are dropped after the error is read, so
        ' LogFileThread is Nothing again when the method returns.
        LogFileThread.th.Abort()
        Thread.Sleep(100)
        LogFileThread.th = Nothing
        LogFileThread = Nothing
        Return err = ""

    End Function
    ''' <summary>
    ''' For each Crossover variable, collects the elements of its group and builds their Bezier
    ''' outlines. Each point is then labelled with the ";"-joined names of the elements that contain
    ''' its binned TWS/TWA. Returns False only on cancellation or an exception.
    ''' </summary>
    Public Function ComputeCrossoverVariables_NotThread(ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByVal CrossoverElements As List(Of clCrossoverElement), ByRef ErrMsg As String, ByVal eh As clErrorHandling) As Boolean
        'computes all crossover polar analysis variables (runs as NOT thread)

        Try
            Me.CancelCalc = False
            ErrMsg = ""

            If IsNothing(eh) Then eh = Me.eh
            If (Not Me.HasDataPoints) Then Return True

            For Each pv As clPerfVariable In dcPerfVars.Values
                If pv.CalculationType = CalculatedPerfVarType.Crossover Then 'assign crossover value
                    If Not IsNothing(Me.eh) Then
                        eh.Message(eh.GetCodeExecutionMillisec(True) / 1000 & "s", clErrorHandling.MessageTypeEnum.Verbose)
                        eh.Message("Computing crossover variable: " & pv.Name & "...", clErrorHandling.MessageTypeEnum.ParameterExport)
                    End If
                    ' The group name is the first CommaSep-separated field of the variable's
                    ' formula.
                    Dim GroupName As String = Split(pv.CalculationFormula, CommaSep)(0)
                    Dim CrossElements As New List(Of clCrossoverElement)
                    If CrossoverElements.Count > 0 Then
                        For i = 0 To CrossoverElements.Count - 1
                            If CrossoverElements(i).GroupName = GroupName Then
                                ' Each matching element is cloned, and the clone's AllPoints is
                                ' filled from GetBezierCurvePoints with 50 and its StraightLine
                                ' setting; elements whose AllPoints remains Nothing are skipped in
                                ' the inside test.
                                CrossElements.Add(CrossoverElements(i).Clone)
                                CrossElements(CrossElements.Count - 1).AllPoints = CrossElements(CrossElements.Count - 1).GetBezierCurvePoints(50, True, CrossElements(CrossElements.Count - 1).StraightLine)
                            End If
                        Next
                    End If
                    ' A group with no elements is reported and its variable is skipped, without
                    ' failing the method.
                    If CrossElements.Count = 0 Then
                        eh.Message("Error: crossover sequence is not defined: '" & GroupName & "'", clErrorHandling.MessageTypeEnum.FinalAnswer)
                        Continue For
                    End If
                    ' Cache from binned "TWS,TWA" key to result string, so each bin is tested
                    ' against the outlines only once per variable.
                    Dim TWSInside As New Dictionary(Of String, String)  'used for speeding up computation
                    For i = 0 To Me.NumDataPoints - 1
                        If CancelCalc Then
                            ErrMsg = modPerformanceClasses.ERR_CANCELLED
                            Return False
                        End If

                        Try
                            ' TWS is rounded to the nearest even number and |TWA| to the nearest
                            ' multiple of 3: TWS 13.2 gives 14, and TWA -44 gives 45, so port and
                            ' starboard share bins.
                            Dim TWS As Double = Misc.MathRound(Me.TWS(i) / 2, 0) * 2
                            Dim TWA As Integer = CInt(Misc.MathRound(Math.Abs(Me.TWA(i)) / 3, 0) * 3)
                            ' Example key: "14,45".
                            Dim str As String = TWS & "," & TWA
                            If Not TWSInside.ContainsKey(str) Then
                                Dim points As String = ""
                                For Each el In CrossElements
                                    If Not IsNothing(el.AllPoints) Then
                                        If el.PointIsInsideBezier(TWS, TWA) Then
                                            ' Names are joined with ";", for example "A;B"; a bin
                                            ' inside no element stores an empty string.
                                            points = points & IIf(points = "", "", ";") & el.ElementName
                                        End If
                                    End If
                                Next
                                TWSInside.Add(str, points)
                            End If
                            ' If anything in this block throws, for example when CInt meets a NaN
                            ' TWA, the point keeps its previous value and is not counted.
                            Me.Value(i, pv.Name) = TWSInside(str)
                        Catch ex As Exception
                            'skip if there is an error like TWS = NaN for this index
                        End Try

                        ' Progress is updated every 100 points.
                        If i Mod 100 = 0 Then eh.SetProgressBarValue(i, Me.NumDataPoints)
                    Next
                    If Not IsNothing(Me.eh) Then
                        eh.Message(eh.GetCodeExecutionMillisec(True) / 1000 & "s", clErrorHandling.MessageTypeEnum.Verbose)
                        eh.Message("Finished computing crossover variable", clErrorHandling.MessageTypeEnum.ParameterExport)
                    End If
                End If
            Next

            ' Missing groups do not affect the result; only cancellation or an exception returns
            ' False.
            Return True

        Catch ex As Exception
            ' An unexpected exception is returned through ErrMsg; variables already processed keep
            ' their values.
            ErrMsg = ex.Message
            Return False
        End Try

    End Function

End Class
