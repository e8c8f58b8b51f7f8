Imports System.Threading
Imports System.Windows.Forms
Imports CommonFilesUtil
Imports System.IO
Imports CommonFilesPerf.LogFileThreadObjects
Imports MySql.Data.MySqlClient
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.JalneRel

Partial Public Class clDataPoints



#Region "Process Data to add caluclated variables based on formulas"

	Private Function AddCalcVar(ByVal Perfvarname As String, ByRef ErrMsg As String) As Boolean
		Try
			ErrMsg = ""
			If Not HasDataPoints Then Return True
			If Not dcPerfVars.ContainsKey(Perfvarname) Then ErrMsg = "Performance Variable was not found in the performance variables dictionary." : Return False
			Dim perfVar As clPerfVariable = dcPerfVars(Perfvarname)
			Dim ii As Integer
			If perfVar.CalculationType = CalculatedPerfVarType.Average Then
				'AVERAGE formulation is like "AVG(PHASE_ID,2)"
				'------------------------------------------------
				Dim tmpQtyString() As String = perfVar.TextFields()
				Dim SourcePerfVar As String = tmpQtyString(0)
				Dim TimeAv As CommonFilesUtil.JalneRel.clAverage_Time
				Select Case perfVar.VariableType
					Case PerfVarTypeEnum.Angle360
						TimeAv = New CommonFilesUtil.JalneRel.clAverage_Time(VariableTypeEnum.Angle360)
					Case PerfVarTypeEnum.Angle180
						TimeAv = New CommonFilesUtil.JalneRel.clAverage_Time(VariableTypeEnum.Angle180)
					Case Else
						TimeAv = New CommonFilesUtil.JalneRel.clAverage_Time(VariableTypeEnum.Double)
				End Select
				' TimeWindow is in seconds. A non-numeric second field throws here and the outer
				' Catch returns it in ErrMsg.
				Dim TimeWindow As Integer = tmpQtyString(1)
				Dim CenteredTimeAv As Boolean = False
				If tmpQtyString.Length >= 3 Then
					' The optional third field is compared without regard to case.
					If tmpQtyString(2).ToLower = "centered" Then CenteredTimeAv = True
				End If
				Dim tmpValue As Double
				Dim iDec As Integer = perfVar.Decimals
				For ii = 0 To NumDataPoints - 1
					If ii Mod 100 = 0 Then eh.SetProgressBarValue(ii, NumDataPoints)
					tmpValue = Value(ii, SourcePerfVar)
					' Every point is added here even in centered mode. The pruning below only runs
					' for the standard average, so the centered pass still has all the points it
					' queries.
					TimeAv.AddValue(tmpValue, DateTime(ii))

					'   set the average value now (if it is a standard UW driven average - not the centered approach
					If CenteredTimeAv = False Then
						Value(ii, perfVar.Name) = TimeAv.GetTimeAverage(TimeWindow, DateTime(ii))
						' Every 100 points, drops samples older than the window plus one second to
						' keep the averager small.
						If ii Mod 100 = 0 Then TimeAv.RemovePointsBefore(DateTime(ii).AddSeconds(-TimeWindow - 1))
					End If
				Next
				'-------------------------------------------------------------------------------------------------------------------------------
				'   for the centered running average
				For ii = 0 To NumDataPoints - 1
					If ii Mod 100 = 0 Then eh.SetProgressBarValue(ii, NumDataPoints)
					If CenteredTimeAv = True Then
						'addition of pntXY.dwsCenteredAV turns that back into a centered value
						Value(ii, perfVar.Name) = TimeAv.GetTimeAverage(TimeWindow, arrPoints(ii).Utc.AddSeconds(CInt(TimeWindow / 2)))
						If ii Mod 100 = 0 Then TimeAv.RemovePointsBefore(arrPoints(ii).Utc.AddSeconds(-TimeWindow - 1))
					End If
				Next
				'-------------------------------------------------------------------------------------------------------------------------------

			ElseIf perfVar.CalculationType = CalculatedPerfVarType.Derivative Then
				'DERIVATIVE
				'------------------------------------------------
				Dim id As String = perfVar.CalculationFormula.Replace("DERIVE(", "").TrimEnd(")"c)

				' Throws if the source variable is unknown; the outer Catch turns this into
				' ErrMsg.
				Dim idpv As clPerfVariable = dcPerfVars(id)
				eh.Message(String.Format("Calculating derivatives for {0}", id), clErrorHandling.MessageTypeEnum.Normal)
				' The end points have only one neighbour, so they get 0 instead of a central
				' difference.
				Value(0, perfVar.Name) = 0
				Value(NumDataPoints - 1, perfVar.Name) = 0
				For ii = 1 To NumDataPoints - 2
					If ii Mod 100 = 0 Then eh.SetProgressBarValue(ii, NumDataPoints)
					' DateDiff with DateInterval.Second returns whole seconds, so points less than
					' a second apart give 0 and become NaN. The rate is a central difference over
					' the two neighbours, e.g. 100 and 104 two seconds apart give 2 per second.
					Dim tDiff As Double = DateDiff(DateInterval.Second, DateTime(ii - 1), DateTime(ii + 1))
					' A neighbour gap wider than five raw sampling intervals counts as a break in
					' the data. If RawDataFreq is 0, every interior point becomes NaN.
					If IsNan(ii - 1, id) OrElse IsNan(ii, id) OrElse IsNan(ii + 1, id) OrElse tDiff < 0.001 OrElse tDiff > 5 * RawDataFreq Then
						Value(ii, perfVar.Name) = Double.NaN
					Else
						Dim v0 As Double = Value(ii - 1, id)
						Dim v2 As Double = Value(ii + 1, id)
						If idpv.VariableType = PerfVarTypeEnum.Angle180 Or idpv.VariableType = PerfVarTypeEnum.Angle360 Then
							' Unwraps the angle so the step is at most 180 degrees, e.g. v0=350
							' and v2=10 give a difference of -340, so v2 becomes 370 and the
							' difference is 20.
							Do While Math.Abs(v2 - v0) > 180
								If v2 > v0 Then
									v2 = v2 - 360
								Else
									v2 = v2 + 360
								End If
							Loop
						End If
						Value(ii, perfVar.Name) = Math.Round((v2 - v0) / tDiff, perfVar.Decimals)
					End If
				Next
			ElseIf perfVar.CalculationType = CalculatedPerfVarType.Discretize Then
				Dim disc As New clPerfVarDiscretize
				If Not disc.FromPerfVar(perfVar, ErrMsg) Then Return False
				If Not dcPerfVars.ContainsKey(disc.DiscretizedVar) Then Throw New Exception(String.Format("Variable '{0}' was not found in point's variables.", disc.DiscretizedVar))
				For ii = 0 To NumDataPoints - 1
					If IsNan(ii, disc.DiscretizedVar) Then
						' Discretized values are stored as text, and a missing source becomes the
						' "MISSING" label.
						Value(ii, perfVar.Name) = "MISSING"
					Else
						Value(ii, perfVar.Name) = disc.Discretize(Value(ii, disc.DiscretizedVar)).ToString
					End If
				Next
			ElseIf perfVar.CalculationType = CalculatedPerfVarType.Formula Then
				'MATH FORMULA
				'------------------------------------------------
				For ii = 0 To NumDataPoints - 1
					' A failure on one point is swallowed so the remaining points are still
					' calculated.
					Try
						Dim evaluator As New CommonFilesUtil.JalneRel.clMathFunctionParser
						evaluator.Formula = perfVar.CalculationFormula
						Dim variables() As String = evaluator.GetAllVariables
						Dim NewVal As Double
						Dim errValue As String = ""
						If Not IsNothing(variables) Then
							For k As Integer = 0 To UBound(variables)
								' If any input is missing, this point is skipped and no value is
								' written.
								If IsNan(ii, variables(k)) Then Exit Try
								NewVal = Value(ii, variables(k))
								evaluator.Value(variables(k)) = NewVal
							Next
						End If
						' The result is written first and then replaced with NaN if the parser
						' reported an error.
						Value(ii, perfVar.Name) = CommonFilesUtil.JalneRel.MathRound(evaluator.Calculate(errValue), perfVar.Decimals)
						If errValue <> "" Then
							Value(ii, perfVar.Name) = Double.NaN
						End If
					Catch ex As Exception
					End Try
					If ii Mod 100 = 0 Then eh.SetProgressBarValue(ii, NumDataPoints)
				Next

			ElseIf perfVar.CalculationType = CalculatedPerfVarType.FromTable Then
				''FROM PERFORMANCE TABLE
				''------------------------------------------------
				Dim tbv As clPerfVarFromTable = perfVar.PerfVarFromTable
				' The buffer has one slot per predictor and is reused for every point.
				Dim Qty(UBound(tbv.PredictVarNames)) As Double
				eh.Message("Calculating from table '" & perfVar.Name & "':", clErrorHandling.MessageTypeEnum.Normal)
				For ii = 0 To NumDataPoints - 1
					Try
						For k As Integer = 0 To UBound(tbv.PredictVarNames)
							If IsNan(ii, tbv.PredictVarNames(k)) Then
								Value(ii, perfVar.Name) = Double.NaN
								Exit Try
							Else
								Qty(k) = Value(ii, tbv.PredictVarNames(k))
								If tbv.PredictVarAbs(k) Then Qty(k) = Math.Abs(Qty(k))
							End If
						Next
						If tbv.TableType = clPerfVarFromTable.TableTypeEnum.Table1D Then
							' A 1D table reads only the first predictor and a 2D table only the
							' first two.
							Value(ii, perfVar.Name) = tbv.Eval1D(Qty(0))
						ElseIf tbv.TableType = clPerfVarFromTable.TableTypeEnum.Table2D Then
							Value(ii, perfVar.Name) = tbv.Eval2D(Qty(0), Qty(1))
						ElseIf tbv.TableType = clPerfVarFromTable.TableTypeEnum.MultiLin Then
							Value(ii, perfVar.Name) = tbv.EvalMultilin(Qty)
						End If

						' Rounding is skipped for NaN results.
						If Not IsNan(ii, perfVar.Name) Then
							Value(ii, perfVar.Name) = Math.Round(Value(ii, perfVar.Name), perfVar.Decimals)
						End If
					Catch ex As Exception
					End Try

					If ii Mod 100 = 0 Then eh.SetProgressBarValue(ii, NumDataPoints)
				Next
			End If

			Return True
		Catch ex As Exception
			ErrMsg = ex.Message
			Return False
		End Try
	End Function

#End Region

#Region "Data Reading / Processing from Log Files"

	Private prVSprThread As cLoadVSparsDataFromFile_Thread
	Private Err_VSPR As Boolean

    ''' <summary>
    ''' reads and processes data from VSparsFile 
    ''' </summary>
    ''' <param name="d">output: populated clData object</param>
    ''' <param name="VSparsFile">input: file path to the VSpars file</param>
    ''' <param name="TimeOffset_h">input: timezone offset for timestamps in VSpars file - only needed if timestamps in VSpars file are local time all year round and do not include daylight saving clock changes</param>
    ''' <param name="cStripesData">input: all data that defines the extraction of VSpars data (variable(s) to extract; PID to filter PERF_VARIABLE_ID; stripe selections by FNO, timestamp; and а label in the case of PERF_VARIABLE_ID), array of clVSparsStripe object </param>
    ''' <param name="VSparVars">input: array of PERF_NAMEs of performance variables corresponding to the PERF_VARIABLE_IDs in the VSparsFile for which we want to extract longitudinal data</param>
    ''' <param name="VSparsDataFreq">limits the VSpars data rate to a user-defined Seconds value (frequency of the desired data sampling)</param>
    ''' <param name="dtDayStart_">limits the VSpars data extraction domain of a particular Flight_NO to [dtDayStart_, dtDayStop_] time domain (intersected with the corresponding original time interval of the flight)</param>
    ''' <param name="dtDayStop_">limits the VSpars data extraction domain of a particular Flight_NO to [dtDayStart_, dtDayStop_] time domain (intersected with the corresponding original time interval of the flight)</param>
    ''' <param name="RawDataFreq_">limits the data rate for VSPARS data to an integer value representing seconds – Freq is a second count between time stripes (more than Freq sec apart) in the VSpars file. The same Freq value is also used to limit the total time interval of a data stripe used in the data extraction from the VSparsFile.</param>
    ''' <param name="wrng">message box parameter - a warning message to display in the end of the processing</param>
    ''' <param name="err">message box parameter - an error message to display if nothing got processed</param>
    ''' <returns>true if successful output is generated into d: successful output is generated in the case of no errors(err="") and if at least one time value and the corresponding cStripesData[] element was successfully processed (timewise) in the VSparsFile</returns>
    Public Function ReadVSparsStripesDataFromFile(ByRef d As clData, ByVal VSparsFile As String, ByVal TimeOffset_h As Double, ByVal cStripesData() As clVSparsStripe, ByVal VSparVars() As String, ByVal VSparsDataFreq As Integer, ByVal dtDayStart_ As DateTime, ByVal dtDayStop_ As DateTime, ByVal RawDataFreq_ As Integer, ByRef wrng As String, ByRef err As String) As Boolean
        Err_VSPR = False
        err = ""
        wrng = ""

        prVSprThread = New cLoadVSparsDataFromFile_Thread(d, VSparsFile, TimeOffset_h, cStripesData, VSparVars, VSparsDataFreq, dtDayStart_, dtDayStop_, wrng, err)
        AddHandler prVSprThread.ehMessage, AddressOf eh.Message
        AddHandler prVSprThread.ehProgressPctg, AddressOf eh.SetProgressBarValue

        prVSprThread.StartThread()
        ' The loop pumps the message queue so message and progress events from the worker thread
        ' reach the UI while the caller waits.
        Do While prVSprThread.IsRunning
            Application.DoEvents()
        Loop
        Thread.Sleep(100)

        ' Results are read from the thread object after it finishes, not from the ByRef arguments
        ' passed to its constructor.
        err = prVSprThread.err
        wrng = prVSprThread.wrng

        ' The handlers are detached before the thread is dropped, so errorHandler keeps no link to
        ' it.
        RemoveHandler prVSprThread.ehMessage, AddressOf eh.Message
        RemoveHandler prVSprThread.ehProgressPctg, AddressOf eh.SetProgressBarValue

        prVSprThread.th.Abort()
        Thread.Sleep(100)
        prVSprThread.th = Nothing
        prVSprThread = Nothing
        ' Success is decided by err alone; warnings do not fail the read.
        Return err = ""
    End Function
#End Region

#Region "Checking for Known Variables Values"

    Public Function DoKnownVarsDataChecking(ByVal dcKnownPV As Dictionary(Of String, clPerfVariable), ByRef warning As String, ByRef err As String) As Boolean
        warning = ""
        err = ""
        Try
            If Not HasDataPoints Then Throw New Exception("No data points were found.")
            'dim copy of the dcKnownPerfVariables for Known Variables:
            Dim dcKPV As New Dictionary(Of String, clPerfVariable)

            'setting of the list for the known (important) variable names:
            Dim ImpKnownVar() As String = {"MACH", "IAS", "TAT", "SAT", "ALTC", "ALTP", "MMO", "VMO", "ALTMO", "FLAPS", "FMS_PHASE", "CG", "WEIGHT", "STABILIZER_POS", "N1_AVG", "N2_AVG", "FF_AVG_PPH", "EGT_AVG"}
            Dim v() As String = Nothing
            Dim checkHash() As Hashtable
            Dim htPerfVarChecker As Hashtable
            Dim tmp2HT As Integer
            Dim key As Integer

            For Each keyPV As String In dcKnownPV.Keys
                ' Matching is case-insensitive on the upper-cased key, but the caller's key is
                ' kept as it is.
                If ImpKnownVar.Contains(keyPV.ToUpper) Then
                    ' Works on a copy so the caller's variables are not shared.
                    Dim perfVar As clPerfVariable = dcKnownPV(keyPV).Copy
                    dcKPV.Add(keyPV, perfVar)
                    If IsNothing(v) Then
                        ReDim Preserve v(0)
                    Else
                        ReDim Preserve v(UBound(v) + 1)
                    End If
                    v(UBound(v)) = keyPV
                End If
            Next

            If IsNothing(v) Then Throw New Exception("No Known Performance Variables were requested.")
            ReDim checkHash(UBound(v))
            htPerfVarChecker = New Hashtable
            For k As Integer = 0 To UBound(v)
                checkHash(k) = New Hashtable
                ' A per-variable counter of missing points, starting at 0.
                htPerfVarChecker.Add(v(k), 0)
            Next

            Dim pvValue As Double
            For ii As Integer = 0 To NumDataPoints - 1
                If ii Mod 100 = 0 Then eh.SetProgressBarValue(ii + 1, NumDataPoints)
                For k As Integer = 0 To UBound(v)
                    Try
                        pvValue = Value(ii, v(k))
                        ' Infinite values are counted as missing.
                        If Double.IsInfinity(pvValue) Then pvValue = Double.NaN
                        If Double.IsNaN(pvValue) Then
                            tmp2HT = htPerfVarChecker(v(k))
                            ' A Hashtable entry is incremented by removing it and re-adding it
                            ' with the new count.
                            htPerfVarChecker.Remove(v(k))
                            htPerfVarChecker.Add(v(k), tmp2HT + 1)
                        Else
                            ' Buckets values to 0.1, e.g. 1.23 becomes key 12 and is reported as
                            ' 1.2. A value too large for Integer throws and is logged below.
                            key = MathRound(pvValue * 10, 0)
                            If checkHash(k).ContainsKey(key) Then
                                tmp2HT = checkHash(k)(key)
                                checkHash(k).Remove(key)
                                checkHash(k).Add(key, tmp2HT + 1)
                            Else
                                checkHash(k).Add(key, 1)
                            End If
                        End If
                    Catch ex As Exception
                        eh.Message("Error when analysing data points Value(" & v(k) & ", " & ii & "): " & ex.Message, clErrorHandling.MessageTypeEnum.Error)
                    End Try
                Next
            Next
            'for each variable found in the data (in the checkHash or htPerfVarChecker) check each possible value to see how often it is assigned to the data points
            Dim tmpPerfVar As clPerfVariable
            For k As Integer = 0 To UBound(v)
                tmpPerfVar = dcKPV(v(k))
                Dim hasWarn As Boolean = False
                eh.Message("Checking data assigned to '" & v(k) & "':", clErrorHandling.MessageTypeEnum.Normal)
                eh.SetProgressBarValue(k + 1, v.Length)
                tmp2HT = htPerfVarChecker(v(k))
                ' More than 95% missing is an error, e.g. 951 NaN points out of 1000.
                If (tmp2HT > (0.95 * NumDataPoints)) Then
                    err &= (IIf(err = "", "", vbNewLine) & "-- <" & v(k) & "> is " & tmpPerfVar.CalculationType.ToString & " with an unknown type (no values assigned to it).")
                    hasWarn = True
                ElseIf checkHash(k).Count = 1 Then
                    ' The empty loop leaves key holding the only bucket present.
                    For Each key In checkHash(k).Keys
                    Next
                    err &= (IIf(err = "", "", vbNewLine) & "-- <" & v(k) & "> is " & tmpPerfVar.CalculationType.ToString & " with a dominant value: " & (key / 10))
                    hasWarn = True
                Else
                    For Each key In checkHash(k).Keys
                        tmp2HT = checkHash(k)(key)
                        ' The share is taken over all points, including missing ones, so a bucket
                        ' needs more than half of NumDataPoints to trigger a warning.
                        If (tmp2HT > (0.5 * NumDataPoints)) Then
                            warning &= (IIf(warning = "", "", vbNewLine) & "<" & v(k) & "> is " & tmpPerfVar.CalculationType.ToString & " with a dominant value: " & (key / 10))
                            hasWarn = True
                        End If
                    Next
                End If
                ' The tables for each variable are released once it has been checked.
                htPerfVarChecker.Remove(v(k))
                checkHash(k) = Nothing
                If hasWarn Then
                    eh.Message("=> '" & v(k) & "' has issues.", clErrorHandling.MessageTypeEnum.Warning)
                Else
                    eh.Message("=> '" & v(k) & "' is OK.", clErrorHandling.MessageTypeEnum.Warning)
                End If
            Next

            checkHash = Nothing
            htPerfVarChecker = Nothing
            ' Only errors make the check fail; warnings are returned but still count as success.
            If err = "" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "Fill from clPhases and clPoints"

    Public Function FillFromPhases(ByVal ph() As clPhase, ByVal includeMinMaxStd As Boolean, ByRef err As String) As Boolean
        ' Overload without the three optional inputs; they are passed as Nothing and the flag as
        ' False.
        Return FillFromPhases(ph, Nothing, Nothing, Nothing, False, includeMinMaxStd, err)
    End Function

#End Region

End Class
