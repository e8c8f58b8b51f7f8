' Computes derived values for every data point on a worker thread: apparent wind, speed and
' bearings from consecutive GPS fixes, a difference vector between two velocities, and a
' sailing-mode class. ComputeCalculatedVariables_Thread starts a
' cComputeCalculatedVariables_Thread and pumps the UI message loop until the worker stops, then
' returns the worker's success flag. ComputeCalculatedVarsFromPolar runs the stages in a fixed
' order, and each stage is gated by the calculation type stored for its variables in dcPerfVars.
' Each stage loops over NumDataPoints, checks the shared bCancelCalcVars flag on every point, and
' catches errors per point. Each stage returns an error count that is reported through eh.
Imports System.Reflection
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesPerf.LogFileThreadObjects

Partial Public Class clDataPoints

#Region "Private Vars"

  ''' <summary>
  ''' Worker for the current run. It is created in ComputeCalculatedVariables_Thread and set back to
  ''' Nothing before that function returns, so it exists only while a run is active.
  ''' </summary>
  Private m_CalcVarsThread As cComputeCalculatedVariables_Thread
  ''' <summary>
  ''' Every per-point loop reads this at the start of each iteration. When it is set, the loop stops
  ''' and returns NumDataPoints as its error count, so the caller reports every point as failed.
  ''' </summary>
  Private bCancelCalcVars As Boolean   ' flag for if the CalcOptions Thread is cancelled

#End Region

  ''' <summary>
  ''' Blocks until the worker finishes but keeps the UI responsive by pumping messages, so it must
  ''' be called from a thread that owns a message loop. The Boolean result is the worker's
  ''' ThreadSuccess.
  ''' </summary>
  Public Function ComputeCalculatedVariables_Thread(ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByVal CalcOrderedPerfVars() As String, ByVal PerfPolar As CommonFilesUtil.JalneRel.clPolar, _
                                  ByVal UpBSPTarget As CommonFilesUtil.JalneRel.clInterpLine, ByVal UpTWATarget As CommonFilesUtil.JalneRel.clInterpLine, ByVal DnBSPTarget As CommonFilesUtil.JalneRel.clInterpLine, ByVal DnTWATarget As CommonFilesUtil.JalneRel.clInterpLine, _
                                    ByVal UpwindTWATolerance_ As Double, ByVal DownwindTWATolerance_ As Double) As Boolean

    ' Cleared before the worker starts, so a cancel left over from an earlier run does not stop
    ' this run at its first point.
    bCancelCalcVars = False  ' the flag for the controlling module set to stop this thread

    ' The worker receives this instance and the shared eh, so its progress and messages go through
    ' the same handler the stages use.
    m_CalcVarsThread = New cComputeCalculatedVariables_Thread(Me, dcPerfVars, PerfPolar, UpBSPTarget, UpTWATarget, DnBSPTarget, DnTWATarget, UpwindTWATolerance_, DownwindTWATolerance_, eh)
    m_CalcVarsThread.StartThread()

    ' Loop until the thread is finished
    Do While m_CalcVarsThread.IsRunning
      ' Without DoEvents this wait loop would freeze the UI, and a cancel request from the UI
      ' could not be processed while the worker runs.
      Application.DoEvents()
    Loop

    ' The short pause comes before ThreadSuccess is read. Afterwards the thread and the worker are
    ' released, so the next call starts with a fresh object.
    System.Threading.Thread.Sleep(100)
    ComputeCalculatedVariables_Thread = m_CalcVarsThread.ThreadSuccess
    m_CalcVarsThread.th.Abort()
    System.Threading.Thread.Sleep(100)
    m_CalcVarsThread.th = Nothing

    m_CalcVarsThread = Nothing
  End Function

  ''' <summary>
  ''' Classifies each point by its absolute TWA against two limits interpolated at the point's TWS.
  ''' The upwind limit is the upwind target TWA plus its tolerance, and the downwind limit is the
  ''' downwind target TWA minus its tolerance. Returns the number of points that threw.
  ''' </summary>
  Private Function CalcSailingModeVariables(ByVal PolarFromFile As CommonFilesUtil.JalneRel.clPolar, _
                       ByVal InterpBSPTargetLineUp As CommonFilesUtil.JalneRel.clInterpLine, _
                       ByVal InterpTWATargetLineUp As CommonFilesUtil.JalneRel.clInterpLine, _
                       ByVal InterpBSPTargetLineDn As CommonFilesUtil.JalneRel.clInterpLine, _
                       ByVal InterpTWATargetLineDn As CommonFilesUtil.JalneRel.clInterpLine, _
                       ByVal UpwindTWATolerance_ As Double, ByVal DownwindTWATolerance_ As Double) As Integer

    Dim TWAUpLimit As Double, TWADnLimit As Double
    Dim RoundedTWS As Double, RoundedTWA As Double
    Dim NumericCountErrors As Integer = 0
    ' The X grid of the upwind TWA target line is the TWS range for both limits. A TWS outside
    ' this grid uses the fixed end-point limits computed below.
    Dim TWSs() As Double = InterpTWATargetLineUp.X
    ' End-point limits are not rounded, unlike interpolated ones, which are rounded to whole
    ' degrees. Example: Y(0) = 42 with a tolerance of 5 gives a low-range upwind limit of 47.
    Dim NormTgtMarginInterp_lowRange As Double = InterpTWATargetLineUp.Y(0) + UpwindTWATolerance_
    Dim NormTgtMarginInterp_highRange As Double = InterpTWATargetLineUp.Y(UBound(InterpTWATargetLineUp.Y)) + UpwindTWATolerance_

    Dim TwaTgtSpinInterp_lowRange As Double = InterpTWATargetLineDn.Y(0) - DownwindTWATolerance_
    Dim TwaTgtSpinInterp_highRange As Double = InterpTWATargetLineDn.Y(UBound(InterpTWATargetLineDn.Y)) - DownwindTWATolerance_

    ' Caches keyed by the rounded TWS, so each distinct TWS is interpolated only once per run. TWS
    ' 12.34 and 12.31 both round to 12.3 and share one entry.
    Dim AlreadyInterpolated_NormTgt As New Dictionary(Of Double, Double)
    Dim AlreadyInterpolated_TWATgtDn As New Dictionary(Of Double, Double)

    For idp As Integer = 0 To NumDataPoints - 1

      If bCancelCalcVars Then
        eh.Message(A.j.gc(168701), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        ' Returning NumDataPoints makes the caller report every point as an error.
        Return NumDataPoints
      End If


      Try

        ' Round TWS and TWA for consistency when working with Polar and Targets
        RoundedTWS = CommonFilesUtil.JalneRel.Misc.MathRound(TWS(idp), 1)
        ' Taking the absolute value makes port and starboard angles classify alike; for example,
        ' TWA -135 and 135 both become 135.
        RoundedTWA = CommonFilesUtil.JalneRel.Misc.MathRound((Math.Abs(TWA(idp))), 1)

        ' A TWS below the first grid value uses the low-range limits, and one above the last uses
        ' the high-range limits. Only values inside the grid are interpolated.
        If RoundedTWS < TWSs(0) Then
          TWAUpLimit = NormTgtMarginInterp_lowRange
          TWADnLimit = TwaTgtSpinInterp_lowRange
        ElseIf RoundedTWS > TWSs(UBound(TWSs)) Then
          TWAUpLimit = NormTgtMarginInterp_highRange
          TWADnLimit = TwaTgtSpinInterp_highRange
        Else
          ' if the upwind target was already interpolated for this TWS, then get it from the Dictionary
          If AlreadyInterpolated_NormTgt.ContainsKey(RoundedTWS) Then
            TWAUpLimit = AlreadyInterpolated_NormTgt(RoundedTWS)
          Else
            TWAUpLimit = CommonFilesUtil.JalneRel.Misc.MathRound(InterpTWATargetLineUp.Eval(RoundedTWS) + UpwindTWATolerance_, 0)
            AlreadyInterpolated_NormTgt.Add(RoundedTWS, TWAUpLimit)
          End If

          ' if the downwind target was already interpolated for this TWS, then get it from the Dictionary
          If AlreadyInterpolated_TWATgtDn.ContainsKey(RoundedTWS) Then
            TWADnLimit = AlreadyInterpolated_TWATgtDn(RoundedTWS)
          Else
            TWADnLimit = CommonFilesUtil.JalneRel.Misc.MathRound(InterpTWATargetLineDn.Eval(RoundedTWS) - DownwindTWATolerance_, 0)
            AlreadyInterpolated_TWATgtDn.Add(RoundedTWS, TWADnLimit)
          End If

        End If

        ' do the actual computation of Sailing mode
        If RoundedTWA <= TWAUpLimit Then
          ' The tests run in order, so the first match wins. With an upwind limit of 47 and a
          ' downwind limit of 150: TWA 45 is Upwind, 75 is Reaching (the fixed 90 bound), 120 is
          ' BroadReaching, and 150 is Downwind because that test is strictly less-than.
          SailingMode(idp) = SailingModeEnum.Upwind
        ElseIf RoundedTWA <= 90 Then
          SailingMode(idp) = SailingModeEnum.Reaching
        ElseIf RoundedTWA < TWADnLimit Then
          SailingMode(idp) = SailingModeEnum.BroadReaching
        Else
          SailingMode(idp) = SailingModeEnum.Downwind
        End If
      Catch ex As Exception
        ' A failing point is logged with its index, and the loop goes on to the next point. That
        ' point's SailingMode is left unchanged.
        NumericCountErrors += 1
        eh.Message(A.j.gc(168742) & CStr(idp) & A.j.gc(168829) & ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)
      End Try
    Next

    Return NumericCountErrors

  End Function

  ''' <summary>
  ''' Runs apparent wind, GPS variables, bearing-reference variables, and then sailing mode. This
  ''' order matters because the bearing-reference stage reads the speed and bearing values that the
  ''' GPS stage writes. Returns True even when stages report per-point errors, and False only when
  ''' an exception escapes.
  ''' </summary>
  Private Function ComputeCalculatedVarsFromPolar(ByVal PolarFromFile As CommonFilesUtil.JalneRel.clPolar, _
                                   ByVal InterpBSPTargetLineUp As CommonFilesUtil.JalneRel.clInterpLine, _
                                   ByVal InterpTWATargetLineUp As CommonFilesUtil.JalneRel.clInterpLine, _
                                   ByVal InterpBSPTargetLineDn As CommonFilesUtil.JalneRel.clInterpLine, _
                                   ByVal InterpTWATargetLineDn As CommonFilesUtil.JalneRel.clInterpLine, _
                                   ByVal UpwindTWATolerance_ As Double, ByVal DownwindTWATolerance_ As Double) As Boolean
    Try
      eh.Message(A.j.gc(168840), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)

      Dim AWACalc As Boolean = False
      Dim AWSCalc As Boolean = False
      Dim Error_Count As Integer

      ' Apparent wind is calculated when the variable exists and has any calculation type other
      ' than ReadInLog. The GPS and formula checks below need one exact type instead.
      AWACalc = dcPerfVars.ContainsKey(A.j.gc(15653)) AndAlso dcPerfVars.Item(A.j.gc(15653)).CalculationType <> CalculatedPerfVarType.ReadInLog
      AWSCalc = dcPerfVars.ContainsKey(A.j.gc(24268)) AndAlso dcPerfVars.Item(A.j.gc(24268)).CalculationType <> CalculatedPerfVarType.ReadInLog

      If AWACalc = True Or AWSCalc = True Then
        eh.Message(A.j.gc(168931), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        ' Error_Count is reused for each stage and reported against NumDataPoints, so a cancelled
        ' stage shows every point as failed.
        Error_Count = CalcApparentWind(AWACalc, AWSCalc)
        If Error_Count > 0 Then
          eh.Message(String.Format(A.j.gc(168984), Error_Count, NumDataPoints), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        Else
          eh.Message(A.j.gc(1775), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        End If
      End If

      ' These three variables are calculated only when their type is exactly FromGPS.
      Dim CalcBearingAngle As Boolean = dcPerfVars.ContainsKey(A.j.gc(77660)) AndAlso dcPerfVars.Item(A.j.gc(77660)).CalculationType = CalculatedPerfVarType.FromGPS
      Dim CalcSpeed As Boolean = dcPerfVars.ContainsKey(A.j.gc(15707)) AndAlso dcPerfVars.Item(A.j.gc(15707)).CalculationType = CalculatedPerfVarType.FromGPS
      Dim CalcSOG As Boolean = dcPerfVars.ContainsKey(A.j.gc(70744)) AndAlso dcPerfVars.Item(A.j.gc(70744)).CalculationType = CalculatedPerfVarType.FromGPS

      If CalcBearingAngle = True Or CalcSpeed = True Then
        eh.Message(A.j.gc(169073), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        ' The stage starts only when the bearing or speed flag is set. A true CalcSOG is passed
        ' through, but on its own it does not start the stage.
        Error_Count = CalcGPSVariables(CalcBearingAngle, CalcSpeed, CalcSOG)
        If Error_Count > 0 Then
          eh.Message(String.Format(A.j.gc(168984), Error_Count, NumDataPoints), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        Else
          eh.Message(A.j.gc(1775), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        End If
      End If

      ' These two variables are calculated only when their type is exactly Formula.
      Dim CalcBearingRef As Boolean = dcPerfVars.ContainsKey(A.j.gc(78695)) AndAlso dcPerfVars.Item(A.j.gc(78695)).CalculationType = CalculatedPerfVarType.Formula
      Dim CalcVMG_TgtBearingRef As Boolean = dcPerfVars.ContainsKey(A.j.gc(80274)) AndAlso dcPerfVars.Item(A.j.gc(80274)).CalculationType = CalculatedPerfVarType.Formula
      If CalcBearingRef = True Or CalcVMG_TgtBearingRef = True Then
        eh.Message(A.j.gc(169114), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        Error_Count = CalcBearingRefVariables(CalcBearingRef, CalcVMG_TgtBearingRef)
        If Error_Count > 0 Then
          eh.Message(String.Format(A.j.gc(168984), Error_Count, NumDataPoints), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        Else
          eh.Message(A.j.gc(1775), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
        End If
      End If

      ' then do SailingMode
      eh.Message(A.j.gc(169155), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
      ' Sailing mode has no gate and runs on every call, after all the optional stages.
      Error_Count = CalcSailingModeVariables(PolarFromFile, InterpBSPTargetLineUp, InterpTWATargetLineUp, InterpBSPTargetLineDn, InterpTWATargetLineDn, UpwindTWATolerance_, DownwindTWATolerance_)
      If Error_Count > 0 Then
        eh.Message(String.Format(A.j.gc(168984), Error_Count, NumDataPoints), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
      Else
        eh.Message(A.j.gc(1775), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel2)
      End If

      Return True

    Catch ex As Exception
      ' Any exception that escapes a stage ends all later stages, and the function reports
      ' failure.
      eh.Message(String.Format(A.j.gc(169222), A.j.gc(12160), ex.Message), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)
      Return False
    End Try

  End Function

  ''' <summary>
  ''' For each point, writes the variable keyed A.j.gc(15653), the variable keyed A.j.gc(24268), or
  ''' both. Their inputs are the values keyed A.j.gc(9748), A.j.gc(5186) and A.j.gc(15667). Progress
  ''' is reported every 100 points.
  ''' </summary>
  Private Function CalcApparentWind(ByVal CalcAWA As Boolean, ByVal CalcAWS As Boolean) As Integer
    Dim NumericCountErrors As Integer = 0

    For idp As Integer = 0 To NumDataPoints - 1

      If bCancelCalcVars Then
        eh.Message(A.j.gc(168701), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)
        Return NumDataPoints
      End If

      ' set the progress bar
      If idp Mod 100 = 0 Then eh.SetProgressBarValue(idp, NumDataPoints)
      Try

        If CalcAWA = True Then
          ' InvokeMember calls public static Math methods, named by looked-up strings, on the
          ' A.j.gc(9748) value. It returns Object, so the multiplication and the assignment rely
          ' on late binding. The GetAWA result is rounded to whole degrees before the
          ' multiplication.
          Value(idp, A.j.gc(15653)) = GetType(Math).InvokeMember(A.j.gc(169331), BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static, Nothing, Nothing, New Object() {Value(idp, A.j.gc(9748))}) * _
            CommonFilesUtil.JalneRel.Misc.MathRound(CommonFilesUtil.JalneRel.WindCalculation.GetAWA(GetType(Math).InvokeMember(A.j.gc(9741), BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static, Nothing, Nothing, New Object() {Value(idp, A.j.gc(9748))}), Value(idp, A.j.gc(5186)), Value(idp, A.j.gc(15667))), 0)
        End If

        If CalcAWS = True Then
          ' Uses the same reflected input and the same two values as the line above, but GetAWS is
          ' rounded to one decimal.
          Value(idp, A.j.gc(24268)) = CommonFilesUtil.JalneRel.Misc.MathRound(CommonFilesUtil.JalneRel.WindCalculation.GetAWS(GetType(Math).InvokeMember(A.j.gc(9741), BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static, Nothing, Nothing, New Object() {Value(idp, A.j.gc(9748))}), Value(idp, A.j.gc(5186)), Value(idp, A.j.gc(15667))), 1)
        End If

      Catch ex As Exception
        ' A failed point is logged and counted, and any value already written for it stays in
        ' place.
        eh.Message(String.Format(A.j.gc(169340), idp, ex.Message), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)
        NumericCountErrors += 1
      End Try

    Next
    Return NumericCountErrors

  End Function

  ''' <summary>
  ''' Derives speed from distance divided by elapsed time between consecutive fixes, and two bearing
  ''' values from the bearing between them. The three Decimals lookups use Item outside the Try, so
  ''' each of those keys must exist even when its flag is False. If one is missing, the exception
  ''' reaches the caller's handler.
  ''' </summary>
  Private Function CalcGPSVariables(ByVal CalcBearingAngle As Boolean, ByVal CalcSpeed As Boolean, ByVal CalcSOG As Boolean) As Integer

    ' Calculate Base Variables Bearing Angle and Speed from the GPS positions

    Dim NumericCountErrors As Integer = 0

    Dim hoursBetweenPoints As Double
    Dim Arg() As Double
    Dim OurPointPriorLine As clDataPoints.DataPoint = Nothing

    Dim SpeedDecimals As Integer = dcPerfVars.Item(A.j.gc(15707)).Decimals
    Dim BearingAngleDecimals As Integer = dcPerfVars.Item(A.j.gc(77660)).Decimals
    Dim BoatSpeedVectorDecimals As Integer = dcPerfVars.Item(A.j.gc(70744)).Decimals

    ' The prior point starts as point 0, so at idp = 0 the point is compared with itself, giving
    ' zero elapsed time. At least one point is required here, and at least two for the copy after
    ' the loop.
    OurPointPriorLine = arrPoints(0)

    For idp As Integer = 0 To NumDataPoints - 1

      If bCancelCalcVars Then
        eh.Message(A.j.gc(168701), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)
        Return NumDataPoints
      End If

      ' set the progress bar
      If idp Mod 100 = 0 Then eh.SetProgressBarValue(idp, NumDataPoints)

      Try

        ' Elapsed time is counted in whole seconds and then converted to hours. For example, 30 s
        ' gives 0.008333 h, so a range of 0.05 becomes a speed of 6.
        hoursBetweenPoints = DateDiff(DateInterval.Second, OurPointPriorLine.Utc, DateTime(idp)) / 3600
        ' Arg(0) is the range and Arg(1) is the bearing in radians, which is converted to degrees
        ' further down.
        Arg = CommonFilesUtil.JalneRel.LatLong.RangeBearingRadBetweenPoints(OurPointPriorLine.Lat, OurPointPriorLine.Lon, GPS_N(idp), GPS_E(idp))

        ' if time difference between points is zero then set all to Zero
        ' Velocities are displacements divided by time

        If hoursBetweenPoints > 0 Then
          Arg(0) = Arg(0) / hoursBetweenPoints
        Else
          ' Zero or negative elapsed time, from duplicate or out-of-order timestamps, gives a
          ' speed of zero instead of a division.
          Arg(0) = 0
        End If

        ' The prior point moves forward before the values are written, so a failure while writing
        ' still advances it. A failure on the two lines above does not, and the next point is then
        ' measured from the older fix.
        OurPointPriorLine = arrPoints(idp)

        If CalcSpeed = True Then
          ' An infinite speed is stored as NaN instead of being rounded.
          If Double.IsInfinity(Arg(0)) = True Then
            Value(idp, A.j.gc(15707)) = Double.NaN
          Else
            Value(idp, A.j.gc(15707)) = CommonFilesUtil.JalneRel.Misc.MathRound(Arg(0), SpeedDecimals)
          End If
        End If

        If CalcBearingAngle = True Or CalcSOG = True Then

          ' Converted in place to degrees, 0–360. Both bearing outputs below share this one
          ' bearing.
          Arg(1) = CommonFilesUtil.JalneRel.Angles.RadToDeg360(Arg(1))

          If CalcBearingAngle = True Then
            If Double.IsInfinity(Arg(0)) = True Then
              Value(idp, A.j.gc(77660)) = Double.NaN
            Else
              Value(idp, A.j.gc(77660)) = CommonFilesUtil.JalneRel.Angles.Angle360(CommonFilesUtil.JalneRel.Misc.MathRound(Arg(1), BearingAngleDecimals))
            End If
          End If

          If CalcSOG = True Then
            If Double.IsInfinity(Arg(0)) = True Then
              Value(idp, A.j.gc(70744)) = Double.NaN
            Else
              ' This stores the same bearing as the line above, differing only in the decimal
              ' count read from its own variable. It also becomes NaN whenever the speed is
              ' infinite.
              Value(idp, A.j.gc(70744)) = CommonFilesUtil.JalneRel.Angles.Angle360(CommonFilesUtil.JalneRel.Misc.MathRound(Arg(1), BoatSpeedVectorDecimals))
            End If
          End If
        End If

      Catch ex As Exception
        ' The first 100 failures are logged one by one. The 101st writes a single notice, and
        ' after that failures are only counted.
        If NumericCountErrors < 100 Then
          eh.Message(String.Format(A.j.gc(169340), idp, ex.Message), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)
        ElseIf NumericCountErrors = 100 Then
          eh.Message(A.j.gc(169453), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)
        End If

        NumericCountErrors += 1
      End Try

    Next

    ' Point 0 has no predecessor, so it takes point 1's values in place of its self-comparison
    ' result.
    If CalcSpeed = True Then Value(0, A.j.gc(15707)) = Value(1, A.j.gc(15707))
    If CalcBearingAngle = True Then Value(0, A.j.gc(77660)) = Value(1, A.j.gc(77660))
    If CalcSOG = True Then Value(0, A.j.gc(70744)) = Value(1, A.j.gc(70744))

    Return NumericCountErrors

  End Function

  ''' <summary>
  ''' For each point, subtracts the velocity keyed A.j.gc(15707) at bearing A.j.gc(77660) from the
  ''' velocity keyed A.j.gc(15667) at bearing A.j.gc(70744). The magnitude of the difference is
  ''' stored, rounded to one decimal, and its direction, rounded to whole degrees.
  ''' </summary>
  Private Function CalcBearingRefVariables(ByVal CalcBearingRef As Boolean, ByVal CalcVMG_Tgt As Boolean) As Integer

    Dim NumericCountErrors As Integer = 0

    Dim VMG_TgtDecimals As Integer = dcPerfVars.Item(A.j.gc(80274)).Decimals
    Dim BearingRefDecimals As Integer = dcPerfVars.Item(A.j.gc(78695)).Decimals

    For idp As Integer = 0 To NumDataPoints - 1

      If bCancelCalcVars Then
        eh.Message(A.j.gc(168701), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)
        Return NumDataPoints
      End If

      ' set the progress bar
      If idp Mod 100 = 0 Then eh.SetProgressBarValue(idp, NumDataPoints)

      Try

        Dim SpeedTrueKnots As Double = Value(idp, A.j.gc(15707))
        Dim BearingAngleBSInWater As Double = Value(idp, A.j.gc(77660))
        Dim SpeedOverGround As Double = Value(idp, A.j.gc(15667))
        Dim BearingAngleBSOverGround As Double = Value(idp, A.j.gc(70744))

        ' Cosine gives the y component and sine the x component, so bearings are measured from the
        ' y axis. Example: 6 at 90° minus 5 at 90° gives y ≈ 0 and x = 1, so the magnitude is 1
        ' and the near-zero branch sets 270.
        Dim yComponent As Double = (SpeedOverGround * Math.Cos(BearingAngleBSOverGround * Math.PI / 180)) - (SpeedTrueKnots * Math.Cos(BearingAngleBSInWater * Math.PI / 180))
        Dim xComponent As Double = (SpeedOverGround * Math.Sin(BearingAngleBSOverGround * Math.PI / 180)) - (SpeedTrueKnots * Math.Sin(BearingAngleBSInWater * Math.PI / 180))
        ' The magnitude is never negative, whatever the component signs.
        Dim VMGToTarget As Double = Math.Sqrt(yComponent * yComponent + xComponent * xComponent)

        If CalcBearingRef = True Then

          Dim BearingRef As Double
          ' A near-zero y avoids dividing by it. The result is fixed at 90 when x < 0, and at 270
          ' otherwise, which includes a zero vector.
          If Math.Abs(yComponent) < 0.00001 Then
            If xComponent < 0 Then
              BearingRef = 90
            Else
              BearingRef = 270
            End If
          Else
            ' The angle is 0–90 from the absolute ratio and is then placed by sign. For example, y
            ' = -1, x = -1 gives 45, and y = 1, x = 1 gives 225. When y > 0 and x = 0 exactly, the
            ' first branch gives 180.
            BearingRef = Math.Atan(Math.Abs(xComponent / yComponent)) * 180 / Math.PI

            ' Further cases beyond the existing examples: y = 1, x = -1 gives 180 - 45 = 135, and
            ' y = -1, x = 1 gives 360 - 45 = 315.
            If yComponent > 0 And xComponent <= 0 Then
              BearingRef = 180 - BearingRef
            ElseIf yComponent < 0 Then
              If xComponent > 0 Then BearingRef = 360 - BearingRef Else BearingRef = BearingRef
            ElseIf yComponent > 0 And xComponent > 0 Then
              BearingRef = 180 + BearingRef
            End If
          End If

          ' An infinite angle is stored as NaN instead of being normalised.
          If Double.IsInfinity(BearingRef) = True Then
            Value(idp, A.j.gc(78695)) = Double.NaN
          Else
            ' The angle is normalised to 0–360 and then rounded to whole degrees, not to the
            ' Decimals setting of its variable.
            Value(idp, A.j.gc(78695)) = CommonFilesUtil.JalneRel.Misc.MathRound(CommonFilesUtil.JalneRel.Angles.Angle360(BearingRef), 0)
          End If
        End If

        If CalcVMG_Tgt = True Then
          If Double.IsInfinity(VMGToTarget) = True Then
            Value(idp, A.j.gc(80274)) = Double.NaN
          Else
            Value(idp, A.j.gc(80274)) = CommonFilesUtil.JalneRel.Misc.MathRound(VMGToTarget, 1)
          End If
        End If


      Catch ex As Exception
        ' Same logging cap as the GPS stage: 100 individual messages, one notice, and then
        ' counting only.
        If NumericCountErrors < 100 Then
          eh.Message(String.Format(A.j.gc(169562), idp, ex.Message), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)

        ElseIf NumericCountErrors = 100 Then
          eh.Message(A.j.gc(169453), CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorLevel3)
        End If
        NumericCountErrors += 1
      End Try
    Next

    Return NumericCountErrors

  End Function

End Class
