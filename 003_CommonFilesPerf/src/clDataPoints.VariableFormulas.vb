' Computes derived per-point variables for the data points held by this class and writes each
' result back through Value(index, name), where the other calculations here can read it back as an
' input. CalcCorrectedRatios fills a fixed set of acoustic tracking and front/back ratio variables
' from interpolation lines and a polar object. The other three routines each compute one variable,
' defined by a formula, by a lookup table or as a time average of another variable. All of them
' walk points 0 to NumDataPoints - 1, check m_CancelFlag and report progress in the same way, and
' return an error count in which NumDataPoints means the run was rejected or cancelled. A point
' that fails gets a NaN output and is counted, but only the first 100 failures are reported.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Partial Public Class clDataPoints

#Region "Member Variables"

    ''' <summary>
    ''' Checked at the top of every point loop in this file. Once it is True, each routine stops and
    ''' returns NumDataPoints, and the values already written for earlier points stay in place.
    ''' </summary>
    Private m_CancelFlag As Boolean
#End Region


#Region "Calcs - calculate the variables"
    ''' <summary>
    ''' Fills the tracking-correction, edge and front/back ratio variables for every point, and
    ''' writes an uncertainty beside each one. When a variable's CalculationType is ReadInLog, its
    ''' logged value is kept and only read back, so the quantities derived further down still use
    ''' it. Returns the number of points that threw, NumDataPoints if cancelled, or that count plus
    ''' one if something fails outside the per-point handler.
    ''' </summary>
    Private Function CalcCorrectedRatios(ByVal polarObj As CommonFilesUtil.JalneRel.clPolar, ByVal interpElev As CommonFilesUtil.JalneRel.clInterpLine,
    ByVal interpSlope As CommonFilesUtil.JalneRel.clInterpLine,
    ByVal interpAzim As CommonFilesUtil.JalneRel.clInterpLine,
    ByVal interpAzim2 As CommonFilesUtil.JalneRel.clInterpLine,
    ByVal darkAzimuth As Double,
    ByVal minElev As Double) As Integer

        Dim numErrors As Integer = 0
        ' Caches of interpolated results keyed by azimuth rounded to 0.1 degree, one cache per
        ' interpolation line, so points that share an azimuth evaluate each line only once.
        ' Elevations below 90 and those at or above 90 use separate caches because their values
        ' come from different lines.
        Dim objAcCaTrackDict As New Dictionary(Of Double, Double)
        Dim objAcCaSlopeDict As New Dictionary(Of Double, Double)
        Dim objAcCaMilkDict As New Dictionary(Of Double, Double)
        Dim objAcCaMilkSlopeDict As New Dictionary(Of Double, Double)
        ' Polar cache keyed by the string azimuth-elevation; for example, azimuth 123.4 with
        ' elevation 1 gives the key "123.4-1".
        Dim dictEval_polar As New Dictionary(Of String, Double)
        Dim pointElev As Double
        Dim pointAzim As Double
        Try
            For ii As Integer = 0 To NumDataPoints - 1
                If m_CancelFlag Then
                    eh.Message("Calculation cancelled by user!", CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                    Return NumDataPoints
                End If
                Try
                    ' Progress is reported only every 100 points (0, 100, 200 and so on), which
                    ' keeps progress-bar updates rare.
                    If (ii Mod 100 = 0) Then
                        eh.SetProgressBarValue(ii, NumDataPoints)
                    End If

                    Dim dblTrkCorr As Double
                    Dim dblTrkSlope As Double
                    Dim dblMeasAddAtt As Double
                    Dim dblCorrEdge As Double
                    Dim dblEdgeRef As Double
                    Dim dblFrontBack As Double

                    ' The elevation is made absolute and rounded to 0.1, so -45.26 becomes 45.3.
                    ' The azimuth is rounded but keeps its sign. Both roundings let nearby points
                    ' share cache entries.
                    pointElev = Math.Round(Math.Abs(Me.Value(ii, "ElevAngl")), 1)
                    pointAzim = Math.Round(Me.Value(ii, "Azimuth"), 1)
                    dblMeasAddAtt = Me.Value(ii, "MeasAddAtt")

                    'IBS3
                    'Acousting Tracking Corr
                    If (dcPerfVars("AcTrkCorr").CalculationType <> CalculatedPerfVarType.ReadInLog) Then
                        ' For elevations under 90 the correction comes from interpElev; for 90 and
                        ' above it comes from interpAzim2. Both lines are evaluated at the
                        ' azimuth.
                        If pointElev < 90 Then
                            If (objAcCaTrackDict.ContainsKey(pointAzim)) Then
                                dblTrkCorr = objAcCaTrackDict(pointAzim)
                            Else
                                dblTrkCorr = interpElev.Eval(pointAzim)
                                ' An infinite interpolation result is stored as NaN, because the
                                ' later Double.IsNaN checks that skip the dependent ratios look
                                ' only for NaN.
                                If Double.IsInfinity(dblTrkCorr) Then
                                    dblTrkCorr = Double.NaN
                                Else
                                    dblTrkCorr = JalneRel.Misc.MathRound(dblTrkCorr, 1)
                                End If
                                ' The value is cached after rounding, so a cache hit and a fresh
                                ' evaluation give identical results.
                                objAcCaTrackDict.Add(pointAzim, dblTrkCorr)
                            End If
                        Else
                            If (objAcCaMilkDict.ContainsKey(pointAzim)) Then
                                dblTrkCorr = objAcCaMilkDict(pointAzim)
                            Else
                                dblTrkCorr = interpAzim2.Eval(pointAzim)
                                If Double.IsInfinity(dblTrkCorr) Then
                                    dblTrkCorr = Double.NaN
                                Else
                                    dblTrkCorr = JalneRel.Misc.MathRound(dblTrkCorr, 1)
                                End If
                                objAcCaMilkDict.Add(pointAzim, dblTrkCorr)
                            End If
                        End If

                        Me.Value(ii, "AcTrkCorr") = dblTrkCorr
                    Else
                        ' A logged correction is taken as its absolute value, matching the
                        ' absolute elevation it is subtracted from in the uncertainty below.
                        dblTrkCorr = Math.Abs(Me.Value(ii, "AcTrkCorr"))
                    End If

                    'Acousting Tracking Uncertainty
                    Me.Value(ii, "AcTrkUncert") = JalneRel.Misc.MathRound(Math.Abs(pointElev) - Math.Abs(dblTrkCorr), 1)

                    'Acousting Tracking Corr Slope
                    If (dcPerfVars("AcTrkCorrSlope").CalculationType <> CalculatedPerfVarType.ReadInLog) Then
                        ' The slope uses the same split as the correction: interpSlope below 90
                        ' degrees and interpAzim at 90 and above, but rounded to 2 decimals
                        ' instead of 1.
                        If pointElev < 90 Then
                            If (objAcCaSlopeDict.ContainsKey(pointAzim)) Then
                                dblTrkSlope = objAcCaSlopeDict(pointAzim)
                            Else
                                dblTrkSlope = interpSlope.Eval(pointAzim)
                                If Double.IsInfinity(dblTrkSlope) Then
                                    dblTrkSlope = Double.NaN
                                Else
                                    dblTrkSlope = JalneRel.Misc.MathRound(dblTrkSlope, 2)
                                End If
                                objAcCaSlopeDict.Add(pointAzim, dblTrkSlope)
                            End If
                        Else
                            If (objAcCaMilkSlopeDict.ContainsKey(pointAzim)) Then
                                dblTrkSlope = objAcCaMilkSlopeDict(pointAzim)
                            Else
                                dblTrkSlope = interpAzim.Eval(pointAzim)
                                If Double.IsInfinity(dblTrkSlope) Then
                                    dblTrkSlope = Double.NaN
                                Else
                                    dblTrkSlope = JalneRel.Misc.MathRound(dblTrkSlope, 2)
                                End If
                                objAcCaMilkSlopeDict.Add(pointAzim, dblTrkSlope)
                            End If
                        End If
                        Me.Value(ii, "AcTrkCorrSlope") = dblTrkSlope
                    Else
                        dblTrkSlope = Me.Value(ii, "AcTrkCorrSlope")
                    End If

                    'Acoustic Tracking Slope Uncertainty
                    Me.Value(ii, "AcTrkSlUncer") = JalneRel.Misc.MathRound(dblMeasAddAtt - dblTrkSlope, 2)


                    'Calc uncorrected ratio
                    If (dcPerfVars("MeasEdgeclRad").CalculationType <> CalculatedPerfVarType.ReadInLog) Then
                        ' A NaN slope gives a NaN ratio. Otherwise the ratio is the measured value
                        ' as a percent of the slope: MeasAddAtt 2.5 over slope 2.0 gives 125.0,
                        ' and the uncertainty below is then 25.0.
                        If (Double.IsNaN(dblTrkSlope)) Then
                            Me.Value(ii, "MeasEdgeclRad") = Double.NaN
                        Else
                            Me.Value(ii, "MeasEdgeclRad") = JalneRel.Misc.MathRound(Math.Abs(100 * Me.Value(ii, "MeasAddAtt") / dblTrkSlope), 1)
                        End If
                    End If

                    'Calc uncorrected ratio uncertainty
                    Me.Value(ii, "MeasEdgeclRdUn") = JalneRel.Misc.MathRound(Me.Value(ii, "MeasEdgeclRad") - 100, 1)

                    'IBS16
                    'Corrected edge of overspread clutter ratio
                    If (dcPerfVars("CorrEdgeclRad").CalculationType <> CalculatedPerfVarType.ReadInLog) Then
                        ' Projects the measured value by the cosine of the raw ElevAngl in
                        ' degrees, where the sign makes no difference to the cosine. For example,
                        ' 2.0 at 60 degrees gives 1.0, rounded to the variable's configured
                        ' Decimals.
                        dblCorrEdge = JalneRel.Misc.MathRound(Me.Value(ii, "MeasAddAtt") * Math.Cos(Me.Value(ii, "ElevAngl") * Math.PI / 180), dcPerfVars("CorrEdgeclRad").Decimals)
                        Me.Value(ii, "CorrEdgeclRad") = dblCorrEdge
                    Else
                        dblCorrEdge = Me.Value(ii, "CorrEdgeclRad")
                    End If

                    If (dcPerfVars("AcTrkEdgeRef").CalculationType <> CalculatedPerfVarType.ReadInLog) Then
                        If Double.IsNaN(dblTrkSlope) OrElse Double.IsNaN(dblTrkCorr) Then
                            Me.Value(ii, "AcTrkEdgeRef") = Double.NaN
                        Else
                            ' The reference counterpart is the tracking slope projected by the
                            ' cosine of the tracking correction; slope 2.0 with a correction of 60
                            ' gives 1.00.
                            Me.Value(ii, "AcTrkEdgeRef") = JalneRel.Misc.MathRound(dblTrkSlope * Math.Cos(dblTrkCorr * Math.PI / 180), 2)
                        End If
                    End If
                    ' Read back from the stored column on both paths, so a ReadInLog reference is
                    ' used unchanged.
                    dblEdgeRef = Me.Value(ii, "AcTrkEdgeRef")

                    'Corrected Edge of OS Clutter Ratio Uncertainty
                    Me.Value(ii, "CorrEdgeclRdUn") = JalneRel.Misc.MathRound(Math.Abs(dblCorrEdge) - Math.Abs(dblEdgeRef), 2)

                    'Back_Corr    
                    If (dcPerfVars("BackCorr").CalculationType <> CalculatedPerfVarType.ReadInLog) Then
                        'Do logic checks
                        If Double.IsNaN(dblCorrEdge) OrElse (Double.IsNaN(dblEdgeRef) OrElse Math.Abs(dblEdgeRef) < 0.00001) Then
                            ' References smaller in magnitude than 0.00001 are treated like NaN,
                            ' so the division below never runs on them.
                            Me.Value(ii, "BackCorr") = Double.NaN
                        Else
                            ' The corrected edge as a percent of the reference: 1.0 over 1.25
                            ' gives 80.0, and BackCorrUn is then -20.0.
                            Me.Value(ii, "BackCorr") = JalneRel.Misc.MathRound(Math.Abs(100 * dblCorrEdge / dblEdgeRef), 1)
                        End If
                    End If

                    'Back Corr Uncertainty
                    Me.Value(ii, "BackCorrUn") = JalneRel.Misc.MathRound(Me.Value(ii, "BackCorr") - 100, 1)

                    'Uncorr Front/Back Ratio - PolarizCalcType.Azimuth and PolarizCalcType.Elevation
                    If (dcPerfVars("UncorrFrBackRad").CalculationType <> CalculatedPerfVarType.ReadInLog) Then
                        ' The polar object is always queried with an elevation of at least 1.
                        ' Because pointElev is already absolute, any value under 1, including 0,
                        ' becomes 1; for example, 0.4 becomes 1. The overwrite lasts only for this
                        ' point, since pointElev is read again from the data at the start of the
                        ' next one.
                        If Math.Abs(pointElev) < 1 Then
                            pointElev = Math.Sign(pointElev)
                            If (pointElev = 0) Then pointElev = 1
                        End If

                        ' Cached by azimuth and adjusted elevation together, because the polar
                        ' lookup depends on both.
                        If (dictEval_polar.ContainsKey(pointAzim & "-" & pointElev)) Then
                            dblFrontBack = dictEval_polar(pointAzim & "-" & pointElev)
                        Else
                            dblFrontBack = polarObj.Eval(pointAzim, pointElev)
                            If Double.IsInfinity(dblFrontBack) Then
                                dblFrontBack = Double.NaN
                            Else
                                dblFrontBack = JalneRel.Misc.MathRound(dblFrontBack, 2)
                            End If
                            dictEval_polar.Add(pointAzim & "-" & pointElev, dblFrontBack)
                        End If

                        Me.Value(ii, "UncorrFrBackRad") = dblFrontBack
                    End If
                    ' Read back from the column on both paths, so a logged front/back value also
                    ' feeds the ratio below.
                    dblFrontBack = Me.Value(ii, "UncorrFrBackRad")

                    'Uncorr Front/Back Ratio Uncertainty
                    Me.Value(ii, "UncorrFrBackUn") = JalneRel.Misc.MathRound(dblMeasAddAtt - dblFrontBack, 2)

                    'Corr Front/Back Ratio     PolarizCalcType.FrontBackSlope
                    If (dcPerfVars("CorrFrBackRad").CalculationType <> CalculatedPerfVarType.ReadInLog) Then
                        ' Uses the same guard as BackCorr, giving NaN instead of dividing by a NaN
                        ' or near-zero value. Otherwise, MeasAddAtt 3.0 over a front/back value of
                        ' 2.4 gives 125.0.
                        If Double.IsNaN(dblFrontBack) OrElse Math.Abs(dblFrontBack) < 0.00001 Then
                            Me.Value(ii, "CorrFrBackRad") = Double.NaN
                        Else
                            Me.Value(ii, "CorrFrBackRad") = JalneRel.Misc.MathRound(Math.Abs(100 * Me.Value(ii, "MeasAddAtt") / dblFrontBack), 1)
                        End If
                    End If

                    'Corr Front/Back Ratio Uncertainty
                    Me.Value(ii, "CorrFrBackUn") = JalneRel.Misc.MathRound(Me.Value(ii, "CorrFrBackRad") - 100, 1)


                Catch ex As Exception
                    ' Only the first 100 failures are reported, and the 101st adds a single
                    ' suppression notice. The count keeps rising after that, so the returned total
                    ' is exact.
                    If (numErrors < 100) Then
                        eh.Message(String.Format("Error in CalcCorrRatio, pt {0}: {1}", ii, ex.Message),
                                           CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                    ElseIf (numErrors = 100) Then
                        eh.Message("More than 100 errors in CalcCorrRatio... supressing further warning messages.",
                                           CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)

                    End If
                    numErrors += 1
                End Try
            Next

            Return numErrors
        Catch ex As Exception
            ' Reached only for failures outside the per-point handler. The loop stops at that
            ' point, so later points are left untouched, and the partial count plus one is
            ' returned.
            numErrors += 1
            eh.Message(String.Format("Error in {0}: {1}", "CalcCorrectedRatios", ex.Message),
                                    CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
            Return numErrors
        End Try
    End Function

    ''' <summary>
    ''' Evaluates a user formula for every point and writes the rounded result into the variable's
    ''' own column. It returns NumDataPoints, with strError set, for a missing or non-Formula
    ''' variable or on cancel. Otherwise it returns the count of failed points; if an error escapes
    ''' the loop, strError is set but the count so far is still returned.
    ''' </summary>
    Private Function CalculateVariable_Formula(PerfVarToCalculate As clPerfVariable, ByRef strError As String) As Integer

        Dim numErrors As Integer = 0
        If IsNothing(PerfVarToCalculate) Then
            strError = "Input Perf var is nothing"
            Return NumDataPoints
        End If

        If (PerfVarToCalculate.CalculationType <> CalculatedPerfVarType.Formula) Then
            strError = "This function intended for variables of CalculationTypeEnum.Formula"
            Return NumDataPoints
        End If


        Dim strErrormathparser As String = ""
        Try


            ' The parser is configured and its variable names are extracted only once; after that,
            ' only the input values change from point to point.
            Dim MathParser As New CommonFilesUtil.JalneRel.clMathFunctionParser()
            MathParser.Formula = PerfVarToCalculate.CalculationFormula

            Dim arrAllPerfVars As New List(Of String)
            arrAllPerfVars.AddRange(MathParser.GetAllVariables())


            For ii As Integer = 0 To NumDataPoints - 1
                If m_CancelFlag Then
                    strError = "Calculation cancelled by user!"
                    Return NumDataPoints
                End If
                If (ii Mod 100 = 0) Then
                    eh.SetProgressBarValue(ii, NumDataPoints)
                End If

                Try
                    Dim dblPerfVal As Double
                    'Set variables
                    If (arrAllPerfVars.Count > 0) Then
                        ' Any NaN or infinite input makes the result NaN, and Exit Try skips the
                        ' calculation without counting it as an error.
                        For Each perfVar In arrAllPerfVars
                            dblPerfVal = Me.Value(ii, perfVar)
                            If (Double.IsNaN(dblPerfVal) OrElse Double.IsInfinity(dblPerfVal)) Then
                                Me.Value(ii, PerfVarToCalculate.Name) = Double.NaN
                                Exit Try
                            Else
                                MathParser.Value(perfVar) = dblPerfVal
                            End If
                        Next
                    End If

                    'Calc result
                    dblPerfVal = MathParser.Calculate(strErrormathparser)
                    ' A parser error text is rethrown as an exception, so the catch block marks
                    ' the point NaN and counts it.
                    If (Not String.IsNullOrEmpty(strErrormathparser)) Then
                        Throw New Exception(strErrormathparser)
                    ElseIf (Double.IsNaN(dblPerfVal) OrElse Double.IsInfinity(dblPerfVal)) Then
                        Me.Value(ii, PerfVarToCalculate.Name) = Double.NaN
                    Else
                        ' The result is rounded to the variable's Decimals; for example, 3.14159
                        ' with 2 decimals is stored as 3.14.
                        Me.Value(ii, PerfVarToCalculate.Name) = JalneRel.Misc.MathRound(dblPerfVal, PerfVarToCalculate.Decimals)
                    End If
                Catch ex As Exception
                    Me.Value(ii, PerfVarToCalculate.Name) = Double.NaN
                    If (numErrors < 100) Then
                        eh.Message(String.Format("Error in CalculateVariable_Formula ii={0}: {1}", ii, ex.Message),
                                                                           CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                    ElseIf (numErrors = 100) Then
                        eh.Message("More than 100 errors in CalculateVariable_Formula... supressing further warning messages.",
                                                                           CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                    End If
                    numErrors += 1
                End Try
            Next

        Catch ex As Exception
            strError = ex.Message
        End Try

        Return numErrors
    End Function

    ''' <summary>
    ''' Looks up a variable from a 1D, 2D or multi-linear table, using the predictor columns named
    ''' in PerfVarFromTable. It follows the same rejection, cancel and error-count rules as the
    ''' formula routine.
    ''' </summary>
    Private Function CalculateVariable_FromTable(PerfVarToCalculate As clPerfVariable, ByRef strError As String) As Integer
        Dim numErrors As Integer = 0

        If IsNothing(PerfVarToCalculate) Then
            strError = "Input Perf var is nothing"
            Return NumDataPoints
        End If


        If (PerfVarToCalculate.CalculationType <> CalculatedPerfVarType.FromTable) Then
            strError = "This function intended for variables of CalculationTypeEnum.FromTable"
            Return NumDataPoints
        End If

        Try
            Dim CalcdPerfVar As clPerfVarFromTable = PerfVarToCalculate.PerfVarFromTable
            ' Holds one slot per predictor name. The array is reused for every point and each slot
            ' is overwritten before each lookup.
            Dim objVals(UBound(CalcdPerfVar.PredictVarNames)) As Double
            For ii As Integer = 0 To NumDataPoints - 1
                If m_CancelFlag Then
                    strError = "Calculation cancelled by user!"
                    Return NumDataPoints
                End If

                If (ii Mod 100 = 0) Then
                    eh.SetProgressBarValue(ii, NumDataPoints)
                End If

                Try
                    'Set variables
                    For j As Integer = 0 To UBound(CalcdPerfVar.PredictVarNames)
                        ' A NaN predictor makes the output NaN and skips the lookup without
                        ' counting an error. PredictVarAbs decides, predictor by predictor,
                        ' whether the magnitude is used instead of the signed value.
                        If Me.IsNan(ii, CalcdPerfVar.PredictVarNames(j)) Then
                            Me.Value(ii, PerfVarToCalculate.Name) = Double.NaN
                            Exit Try
                        Else
                            objVals(j) = Me.Value(ii, CalcdPerfVar.PredictVarNames(j))
                            If (CalcdPerfVar.PredictVarAbs(j)) Then objVals(j) = Math.Abs(objVals(j))
                        End If
                    Next


                    'Calculate
                    If (CalcdPerfVar.TableType = PerformanceObjects.clPerfVarFromTable.TableTypeEnum.Table1D) Then
                        ' Eval1D uses only the first predictor, Eval2D the first two, and
                        ' EvalMultilin the whole array.
                        Me.Value(ii, PerfVarToCalculate.Name) = CalcdPerfVar.Eval1D(objVals(0))
                    ElseIf (CalcdPerfVar.TableType = clPerfVarFromTable.TableTypeEnum.Table2D) Then
                        Me.Value(ii, PerfVarToCalculate.Name) = CalcdPerfVar.Eval2D(objVals(0), objVals(1))
                    ElseIf (CalcdPerfVar.TableType = clPerfVarFromTable.TableTypeEnum.MultiLin) Then
                        Me.Value(ii, PerfVarToCalculate.Name) = CalcdPerfVar.EvalMultilin(objVals)
                    End If
                    ' The result is rounded with Math.Round to the variable's Decimals, and NaN
                    ' results are skipped.
                    If (Not Me.IsNan(ii, PerfVarToCalculate.Name)) Then
                        Me.Value(ii, PerfVarToCalculate.Name) = Math.Round(Me.Value(ii, PerfVarToCalculate.Name), PerfVarToCalculate.Decimals)
                    End If

                Catch ex As Exception
                    Me.Value(ii, PerfVarToCalculate.Name) = Double.NaN
                    If (numErrors < 100) Then
                        eh.Message(String.Format("Error in CalculateVariable_FromTable ii={0}: {1}", ii, ex.Message),
                                                    CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                    ElseIf (numErrors = 100) Then
                        eh.Message("More than 100 errors in CalculateVariable_FromTable... supressing further warning messages.",
                                            CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                    End If
                    numErrors += 1
                End Try

            Next
        Catch ex As Exception
            strError = ex.Message
        End Try

        Return numErrors

    End Function

    ''' <summary>
    ''' Time-averages another numeric variable over a window given in seconds. The average trails by
    ''' default and is centred when the third text field says so. It returns and reports errors
    ''' under the same rules as the other single-variable routines.
    ''' </summary>
    Private Function CalculateVariable_Average(PerfVarToCalculate As clPerfVariable, ByRef strError As String) As Integer
        Dim numErrors As Integer = 0

        If IsNothing(PerfVarToCalculate) Then
            strError = "Input Perf var is nothing"
            Return NumDataPoints
        End If

        If (PerfVarToCalculate.CalculationType <> CalculatedPerfVarType.Average) Then
            strError = "This function intended for variables of CalculationTypeEnum.Average"
            Return NumDataPoints
        End If

        Try
            Dim dblVal As Double
            Dim timeAverager As CommonFilesUtil.JalneRel.clAverage_Time

            ' The averager type follows the target variable: Angle360 maps to the averager's
            ' Angle360 type, Angle180 to its Angle type, and every other type to Other.
            Select Case PerfVarToCalculate.VariableType
                Case PerfVarTypeEnum.Angle360
                    timeAverager = New CommonFilesUtil.JalneRel.clAverage_Time(CommonFilesUtil.JalneRel.VariableTypeEnum.Angle360)
                Case PerfVarTypeEnum.Angle180
                    timeAverager = New CommonFilesUtil.JalneRel.clAverage_Time(CommonFilesUtil.JalneRel.VariableTypeEnum.Angle)
                Case Else
                    timeAverager = New CommonFilesUtil.JalneRel.clAverage_Time(CommonFilesUtil.JalneRel.VariableTypeEnum.Other)
            End Select

            ' TextFields(0) names the source variable, which must exist and be numeric.
            ' TextFields(1) is the window length in seconds; it is converted implicitly, so a
            ' non-numeric entry throws into the outer handler and sets strError.
            Dim strPredictVar As String = PerfVarToCalculate.TextFields(0)
            If (Not dcPerfVars.ContainsKey(strPredictVar)) Then
                strError = String.Format("Variable {0} not found", strPredictVar)
                Return NumDataPoints
            ElseIf (Not dcPerfVars(strPredictVar).IsNumeric) Then
                strError = String.Format("Variable {0} is not a numeric variable", strPredictVar)
                Return NumDataPoints
            End If

            Dim numSeconds As Integer = PerfVarToCalculate.TextFields(1)
            Dim bCenter As Boolean = False

            'default to trailing average
            If (PerfVarToCalculate.TextFields.Length >= 3) Then
                ' The comparison ignores case, so "Center" or "CENTER" also selects the centred
                ' average; any other text, or a missing third field, keeps it trailing.
                If (PerfVarToCalculate.TextFields(2).ToLower() = "center") Then
                    bCenter = True
                End If
            End If

            If (bCenter) Then
                ' A centred average needs later points too, so a first pass loads every non-NaN
                ' source value with its timestamp before any average is queried. Progress restarts
                ' from 0 for the second pass.
                For ii As Integer = 0 To NumDataPoints - 1
                    If m_CancelFlag Then
                        strError = "Calculation cancelled by user!"
                        Return NumDataPoints
                    End If

                    If (ii Mod 100 = 0) Then
                        eh.SetProgressBarValue(ii, NumDataPoints)
                    End If
                    If (Not Me.IsNan(ii, strPredictVar)) Then
                        timeAverager.AddValue(Me.Value(ii, strPredictVar), Me.DateTime(ii))
                    End If
                Next

                For ii As Integer = 0 To NumDataPoints - 1
                    If m_CancelFlag Then
                        strError = "Calculation cancelled by user!"
                        Return NumDataPoints
                    End If

                    If (ii Mod 100 = 0) Then
                        eh.SetProgressBarValue(ii, NumDataPoints)
                    End If

                    Try
                        ' The reference time is moved half a window later. Because / is
                        ' floating-point division, a 45 second window moves it by 22.5 seconds.
                        dblVal = timeAverager.GetTimeAverage(numSeconds, Me.DateTime(ii).AddSeconds(numSeconds / 2))
                        ' Only finite averages are rounded; NaN or infinity is stored as it is.
                        If Not (Double.IsNaN(dblVal) Or Double.IsInfinity(dblVal)) Then
                            dblVal = JalneRel.Misc.MathRound(dblVal, PerfVarToCalculate.Decimals)
                        End If

                        Me.Value(ii, PerfVarToCalculate.Name) = dblVal
                        ' Every 100 points, samples older than the current time minus the window
                        ' and one extra second are removed, which keeps the averager small. With a
                        ' 60 second window at 12:00:00, the cutoff is 11:58:59.
                        If (ii Mod 100 = 0) Then timeAverager.RemovePointsBefore(Me.DateTime(ii).AddSeconds(-numSeconds - 1))
                    Catch ex As Exception
                        Me.Value(ii, PerfVarToCalculate.Name) = Double.NaN
                        If (numErrors < 100) Then
                            eh.Message(String.Format("Error in clPerfVariables.CalclVariablesAvg, ii={0}: {1}", ii, ex.Message),
                                                   CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                        ElseIf (numErrors = 100) Then
                            eh.Message("More than 100 errors in clPerfVariables.CalclVariablesAvg... supressing further warning messages.",
                                                   CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                        End If
                        numErrors += 1
                    End Try
                Next
            Else
                For ii As Integer = 0 To NumDataPoints - 1
                    If m_CancelFlag Then
                        strError = "Calculation cancelled by user!"
                        Return NumDataPoints
                    End If

                    If (ii Mod 100 = 0) Then
                        eh.SetProgressBarValue(ii, NumDataPoints)
                    End If


                    Try
                        ' In trailing mode each point is added before the query, so the average
                        ' covers only the current point and earlier ones, with the point's own
                        ' timestamp as the reference time.
                        If (Not Me.IsNan(ii, strPredictVar)) Then
                            timeAverager.AddValue(Me.Value(ii, strPredictVar), Me.DateTime(ii))
                        End If

                        dblVal = timeAverager.GetTimeAverage(numSeconds, Me.DateTime(ii))
                        If Not (Double.IsNaN(dblVal) Or Double.IsInfinity(dblVal)) Then
                            dblVal = JalneRel.Misc.MathRound(dblVal, PerfVarToCalculate.Decimals)
                        End If

                        Me.Value(ii, PerfVarToCalculate.Name) = dblVal
                        ' Removes old samples every 100 points in the same way as the centred
                        ' branch.
                        If (ii Mod 100 = 0) Then timeAverager.RemovePointsBefore(Me.DateTime(ii).AddSeconds(-numSeconds - 1))
                    Catch ex As Exception
                        Me.Value(ii, PerfVarToCalculate.Name) = Double.NaN
                        If (numErrors < 100) Then
                            eh.Message(String.Format("Error in clPerfVariables.CalclVariablesAvg, ii={0}: {1}", ii, ex.Message),
                                                               CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                        ElseIf (numErrors = 100) Then
                            eh.Message("More than 100 errors in clPerfVariables.CalclVariablesAvg... supressing further warning messages.",
                                                               CommonFilesUtil.clErrorHandling.MessageTypeEnum.VBError)
                        End If
                        numErrors += 1
                    End Try
                Next
            End If

        Catch ex As Exception
            strError = ex.Message
        End Try

        Return numErrors
    End Function
#End Region


End Class
