' Keeps a boat's mark roundings in a growable array, together with the times of roundings the user
' deleted and the rounding options shared by the whole collection. AutoDetectMarkRoundings scans
' data points for the absolute TWA crossing 90 degrees and rejects candidates whose before and
' after windows lack data or show the wrong sailing mode. Each survivor is passed to
' clMarkRounding.DoCalculations and appended through Add unless it is flagged as not a rounding.
' UpdateFromEventFile merges roundings read from an XML event file: it deletes the listed times,
' adds new roundings that do not conflict, sorts, and copies window lengths and validity from the
' nearest file rounding. UpdateSails refreshes sail data and NoSailsUp messages from events, and
' the query methods filter MR and return Nothing instead of an empty array.
Imports CommonFilesUtil.clErrorHandling

Namespace PerformanceObjects
Public Class clMarkRoundings

    ''' <summary>
    ''' Stays Nothing until the first Add and grows by one slot per Add; entries keep insertion
    ''' order until Sort runs.
    ''' </summary>
    Public MR As clMarkRounding()
    ''' <summary>
    ''' Times passed to DeleteMarkRounding that matched a rounding, each recorded at most once;
    ''' Reset clears it.
    ''' </summary>
    Public deletedMR() As Date = Nothing
    ''' <summary>
    ''' MR options for the whole boat like time before, after a mark, avg time, raw data freq etc.
    ''' </summary>
    ''' <remarks></remarks>
    Public Options As clMarkRoundingOptions = New clMarkRoundingOptions

    ''' <summary>
    ''' False both when MR is Nothing and when it is an empty array, so callers can skip both null
    ''' and length checks.
    ''' </summary>
    Public ReadOnly Property HasMarkRoundings() As Boolean
        Get
            Return Not IsNothing(MR) AndAlso MR.Length > 0
        End Get
    End Property

    ''' <summary>
    ''' Clears the roundings and the deleted-times list but keeps Options.
    ''' </summary>
    Public Sub Reset()
        MR = Nothing
        deletedMR = Nothing
    End Sub

    ''' <summary>
    ''' Appends the given instance itself and returns it. A Nothing argument leaves MR unchanged,
    ''' and any failure while resizing returns Nothing.
    ''' </summary>
    Public Function Add(ByVal mr_ As clMarkRounding) As clMarkRounding
        Try
            If IsNothing(mr_) Then Return Nothing

            If IsNothing(MR) Then
                ReDim MR(0)
            Else
                ' Raising the upper bound to the old length adds exactly one slot, e.g. a length
                ' of 3 becomes indices 0 to 3.
                ReDim Preserve MR(MR.Length)
            End If

            MR(UBound(MR)) = New clMarkRounding
            MR(UBound(MR)) = mr_
            Return MR(UBound(MR))

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Delegates each element to the single-item Add, so Nothing entries are skipped and the order
    ''' is kept.
    ''' </summary>
    Public Sub Add(ByVal mrs() As clMarkRounding)
        If IsNothing(mrs) Then Exit Sub
        If mrs.Length = 0 Then Exit Sub

        For i = 0 To UBound(mrs)
            Dim m = Add(mrs(i))
        Next
    End Sub

    ''' <summary>
    ''' Sorts in place by ascending DateTime. UpdateFromEventFile relies on this order after it
    ''' appends roundings.
    ''' </summary>
    Public Sub Sort()
        If IsNothing(MR) Then Exit Sub
        If MR.Length = 1 Then Exit Sub
        Array.Sort(MR, Function(mr1, mr2) mr1.DateTime.CompareTo(mr2.DateTime))
    End Sub

    ''' <summary>
    ''' Working state for one detected TWA crossing. ExactBefore/ExactAfter are the first and last
    ''' indices of the averaging window that ends TimeBefore seconds before the crossing, and
    ''' AtBeforePoint/AtAfterPoint bound the window that ends TimeAfter seconds after it. An index
    ''' of -1 means not found, and the Pct fields hold mode shares within those windows.
    ''' </summary>
    Private Class RoundingCandidate
        Public iroundingApprox As Integer = -1
        Public IsTopMark As Boolean = True
        Public dtApprox As Date
        Public iroundingExactBefore As Integer = -1
        Public iroundingExactAfter As Integer = -1
        Public iroundingAtBeforePoint As Integer = -1
        Public iroundingAtAfterPoint As Integer = -1
        Public TackBefore As TackEnum = TackEnum.Port
        Public ModeBefore As SailingModeEnum = SailingModeEnum.Upwind
        Public TackAfter As TackEnum = TackEnum.Port
        Public ModeAfter As SailingModeEnum = SailingModeEnum.Downwind
        Public HasTackJibeBefore As Boolean = False
        Public HasTackJibeAfter As Boolean = False
        Public PctBefore As Double = 0
        Public PctAfter As Double = 0
    End Class

    ''' <summary>
    ''' Works in three passes: collect crossings of |TWA| = 90 within dtFrom..dtTo, reject
    ''' candidates whose windows are too sparse or in the wrong sailing mode, then build a
    ''' clMarkRounding for each survivor. Both window lengths and the reference tack and mode depend
    ''' on whether the crossing is a top or a bottom mark.
    ''' </summary>
    Public Sub AutoDetectMarkRoundings(ByVal PTS As clDataPoints, ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByVal arrTackTimes As List(Of Date), ByVal arrGybeTimes As List(Of Date),
                                       ByVal dtFrom As Date, ByVal dtTo As Date, ByVal TWSBins() As Double,
                                       ByVal intTimeBeforeTop As Integer, ByVal intTimeAfterTop As Integer,
                                       ByVal intTimeBeforeBot As Integer, ByVal intTimeAfterBot As Integer,
                                       ByVal intAvgTime As Integer, ByVal minBspTargPctg_ As Double, ByVal intRawDataFreq As Integer,
                                       ByVal PerfPolar As CommonFilesUtil.JalneRel.clPolar,
                                       ByVal UpBSPTarget As CommonFilesUtil.JalneRel.clInterpLine, ByVal UpTWATarget As CommonFilesUtil.JalneRel.clInterpLine,
                                       ByVal DnBSPTarget As CommonFilesUtil.JalneRel.clInterpLine, ByVal DnTWATarget As CommonFilesUtil.JalneRel.clInterpLine,
                                       ByVal eh As CommonFilesUtil.clErrorHandling)

        ' Existing roundings are cleared only when no range is given; with a range, new detections
        ' are appended to what MR already holds.
        If dtFrom = Nothing And dtTo = Nothing Then Reset()

        ' Options are stored before the data checks, so they are updated even when PTS has no
        ' points.
        Options.TimeBeforeTop = intTimeBeforeTop
        Options.TimeAfterTop = intTimeAfterTop
        Options.TimeBeforeBot = intTimeBeforeBot
        Options.TimeAfterBot = intTimeAfterBot
        Options.AvgTime = intAvgTime
        Options.minBspTrgPctg = minBspTargPctg_
        Options.FixForRawDataFreq(intRawDataFreq)

        If IsNothing(PTS) Then Exit Sub
        If Not PTS.HasDataPoints Then Exit Sub

        ' Create a temporary list (erl) with the approximate markroundings found (TWA ~= 90deg)
        Dim erl As New List(Of RoundingCandidate)
        ' twa1 and dt1 hold the previous accepted point, which is compared with the current one to
        ' detect a crossing.
        Dim twa1 As Double = Math.Abs(PTS.TWA(0))
        Dim dt1 As Date = PTS.DateTime(0)
        If dtFrom = Nothing Then dtFrom = PTS.DateTime(0)
        If dtTo = Nothing Then dtTo = PTS.DateTime(PTS.NumDataPoints - 1)
        ' dtReject is the start of the range and, after each detection, the end of the dedup
        ' window.
        Dim dtReject As Date = dtFrom    ' Do not calculate MRs before dtReject

        If Not IsNothing(eh) Then eh.Message($"Detecting Mark Roundings...", MessageTypeEnum.Milestone)

        ' The longest span a single rounding covers, used to suppress repeat detections. For
        ' example, top 60+30+30 = 120 and bottom 45+60+30 = 135 give 135 seconds.
        Dim intDedupTime As Integer = Math.Max(intTimeBeforeTop + intTimeAfterTop + intAvgTime, intTimeBeforeBot + intTimeAfterBot + intAvgTime)
        Dim i As Integer
        Dim twa2 As Double
        For i = 1 To PTS.NumDataPoints - 5

            If PTS.DateTime(i) > dtTo Then Exit For

            If PTS.DateTime(i) >= dtReject Then

                ' A crossing is tested only between points at most three raw intervals apart (3 s
                ' at 1 Hz). Across a larger gap, the current TWA just becomes the new baseline.
                If DateDiff(DateInterval.Second, dt1, PTS.DateTime(i)) <= 3 * intRawDataFreq Then
                    If (i) Mod 100 = 0 Then
                        If Not IsNothing(eh) Then eh.SetProgressBarValue(i + 1, PTS.NumDataPoints)
                    End If

                    twa2 = Math.Abs(PTS.TWA(i))
                    ' Detects |TWA| reaching or passing 90 between the previous and current point.
                    ' For example, 85 to 95 gives a top mark (twa1 <= twa2) and 95 to 85 gives a
                    ' bottom mark. NaN on either side suppresses detection.
                    If Not (Double.IsNaN(twa1) Or Double.IsNaN(twa2)) AndAlso
                        (twa2 = 90 Or (twa1 <= 90 And twa2 >= 90) Or (twa1 >= 90 And twa2 <= 90)) Then
                        erl.Add(New RoundingCandidate With {.iroundingApprox = i, .IsTopMark = twa1 <= twa2, .dtApprox = PTS.DateTime(i)})

                        ' Skips candidate search for intDedupTime seconds after this crossing.
                        dtReject = PTS.DateTime(i).AddSeconds(intDedupTime)
                    End If

                Else
                    ' no more data available for 3 rawDataTimeIntervals
                    twa2 = Math.Abs(PTS.TWA(i))
                End If

                ' The baseline is not updated for points before dtReject, so the first point after
                ' a dedup window usually fails the gap test and only re-baselines twa1.
                dt1 = PTS.DateTime(i)
                twa1 = twa2

            End If
        Next i

        ' Iterate through the temporary detected markroundings list
        '   to detect complete ones (i.e. with data before & after them).
        Dim minPtsThresh As Integer = 0.8 * intAvgTime / intRawDataFreq
        ' minPtsThresh requires 80% of the points expected in AvgTime, e.g. 0.8*30/1 = 24 points;
        ' conversion to Integer rounds the result.
        Dim erBad As New List(Of RoundingCandidate)        ' Collect bad roundings in this list in order to delete them afterwards
        ' Every failed check adds the candidate to erBad, and the removals happen after the loop
        ' so erl is not changed while it is being iterated.
        For Each r In erl
            ' IIf returns Object, so the chosen window length is converted back to Integer.
            Dim intTimeBefore As Integer = IIf(r.IsTopMark, intTimeBeforeTop, intTimeBeforeBot)
            Dim intTimeAfter As Integer = IIf(r.IsTopMark, intTimeAfterTop, intTimeAfterBot)

            ' Update the RoundingCandidate with the exact MR indexes & time before and after it.
            '   Remove any MR that does not have data within the before & after window of it
            '   or if there are less than 80% of the required useable datapoints within the AvgTime. 
            r.iroundingExactBefore = PTS.GetClosestPointIndexAfter(r.dtApprox.AddSeconds(0 - intTimeBefore - intAvgTime))
            ' Before-window example: dtApprox 12:00:00 with before 60 and avg 30 gives 11:58:30 to
            ' 11:59:00. The check counts index span + 1, not valid samples.
            r.iroundingExactAfter = PTS.GetClosestPointIndexAfter(r.dtApprox.AddSeconds(0 - intTimeBefore))
            If r.iroundingExactBefore = -1 OrElse r.iroundingExactAfter = -1 OrElse CDbl(r.iroundingExactAfter - r.iroundingExactBefore) + 1.0 < minPtsThresh Then
                erBad.Add(r)
                Continue For
            End If
            ' After-window example: after 30 and avg 30 give 12:00:00 to 12:00:30. If TimeAfter is
            ' shorter than AvgTime, the window starts before the crossing.
            r.iroundingAtBeforePoint = PTS.GetClosestPointIndexBefore(r.dtApprox.AddSeconds(intTimeAfter - intAvgTime))
            r.iroundingAtAfterPoint = PTS.GetClosestPointIndexBefore(r.dtApprox.AddSeconds(intTimeAfter))
            If r.iroundingAtBeforePoint = -1 OrElse r.iroundingAtAfterPoint = -1 OrElse CDbl(r.iroundingAtAfterPoint - r.iroundingAtBeforePoint) + 1.0 < minPtsThresh Then
                erBad.Add(r)
                Continue For
            End If
            ' The reference tack and mode come from the first point of the before window and the
            ' last point of the after window.
            r.TackBefore = PTS.Tack(r.iroundingExactBefore)
            r.ModeBefore = PTS.SailingMode(r.iroundingExactBefore)
            r.TackAfter = PTS.Tack(r.iroundingAtAfterPoint)
            r.ModeAfter = PTS.SailingMode(r.iroundingAtAfterPoint)

            ' Remove that MR that has no valid TWA or were TWAs of opposite sign are found
            '   between iroundingExact1 to iroundingExact2
            Dim cntTwa As Integer = 0
            Dim cntTwaAfter As Integer = 0
            Dim cntUpw As Integer = 0
            Dim cntDnw As Integer = 0
            ' For a top mark, any broad-reaching or downwind point before the crossing rejects the
            ' candidate, and upwind points are counted. For a bottom mark, reaching or upwind
            ' points reject it, and downwind points are counted.
            For j = r.iroundingExactBefore To r.iroundingExactAfter
                If Not Double.IsNaN(PTS.TWA(j)) Then
                    cntTwa += 1
                    If r.IsTopMark Then
                        If PTS.SailingMode(j) = SailingModeEnum.BroadReaching Or PTS.SailingMode(j) = SailingModeEnum.Downwind Then
                            erBad.Add(r)
                            Continue For
                        ElseIf PTS.SailingMode(j) = SailingModeEnum.Upwind Then
                            cntUpw += 1
                        End If
                    Else
                        If PTS.SailingMode(j) = SailingModeEnum.Reaching Or PTS.SailingMode(j) = SailingModeEnum.Upwind Then
                            erBad.Add(r)
                            Continue For
                        ElseIf PTS.SailingMode(j) = SailingModeEnum.Downwind Then
                            cntDnw += 1
                        End If
                    End If
                    ' Any valid point on a tack other than the window's first point marks a tack
                    ' or jibe inside the window.
                    If PTS.Tack(j) <> r.TackBefore Then r.HasTackJibeBefore = True
                End If
            Next
            ' At least half of the window indices need a valid TWA, e.g. 15 of 30.
            If cntTwa < (r.iroundingExactAfter - r.iroundingExactBefore + 1) / 2 Then
                erBad.Add(r)
                Continue For
            End If

            ' Remove any MR that has no valid TWA or were TWAs of opposite sign are found
            '   between iroundingAtBeforePoint to iroundingAtAfterPoint
            For j = r.iroundingAtBeforePoint To r.iroundingAtAfterPoint
                If Not Double.IsNaN(PTS.TWA(j)) Then
                    cntTwaAfter += 1
                    If r.IsTopMark Then
                        If PTS.SailingMode(j) = SailingModeEnum.Reaching Or PTS.SailingMode(j) = SailingModeEnum.Upwind Then
                            erBad.Add(r)
                            Continue For
                        ElseIf PTS.SailingMode(j) = SailingModeEnum.Downwind Then
                            cntDnw += 1
                        End If
                    Else
                        If PTS.SailingMode(j) = SailingModeEnum.BroadReaching Or PTS.SailingMode(j) = SailingModeEnum.Downwind Then
                            erBad.Add(r)
                            Continue For
                        ElseIf PTS.SailingMode(j) = SailingModeEnum.Upwind Then
                            cntUpw += 1
                        End If
                    End If
                    If PTS.Tack(j) <> r.TackAfter Then r.HasTackJibeAfter = True
                End If
            Next
            If cntTwaAfter < (r.iroundingAtAfterPoint - r.iroundingAtBeforePoint + 1) / 2 Then
                erBad.Add(r)
                Continue For
            End If

            ' Update PctBefore & PctAfter
            If r.IsTopMark Then
                r.PctBefore = cntUpw / (r.iroundingExactAfter - r.iroundingExactBefore)
                r.PctAfter = cntDnw / (r.iroundingAtAfterPoint - r.iroundingAtBeforePoint)
            Else
                r.PctAfter = cntDnw / (r.iroundingExactAfter - r.iroundingExactBefore)
                r.PctBefore = cntUpw / (r.iroundingAtAfterPoint - r.iroundingAtBeforePoint)
            End If
        Next

        ' Remove all bad MRs
        If erBad.Count > 0 Then
            ' A candidate can be listed in erBad more than once; List.Remove just returns False
            ' once it is gone.
            For Each rb In erBad
                Dim rm = erl.Remove(rb)
            Next
        End If

        ' When no candidate survives, MR is left as it was.
        If erl.Count = 0 Then
            If Not IsNothing(eh) Then eh.Message($"No valid Mark Roundings found.", MessageTypeEnum.Milestone)
            Exit Sub
        End If

        ' Create the Mark Roundings found and add them to this perf collection of MRs
        Dim topMrs As Integer = 0
        Dim botMrs As Integer = 0
        For Each r In erl
            If Not IsNothing(eh) Then eh.SetProgressBarValue(erl.IndexOf(r) + 1, erl.Count)

            ' Each rounding starts invalid. DoCalculations receives this mark type's window
            ' lengths and the shared options.
            Dim rounding As New clMarkRounding
            rounding.iRounding = r.iroundingApprox
            rounding.DateTime = r.dtApprox
            rounding.IsValid = False
            rounding.IsTopMark = r.IsTopMark
            If rounding.IsTopMark Then
                topMrs += 1
            Else
                botMrs += 1
            End If

            If Not IsNothing(eh) Then eh.Message("Top= " & topMrs & ", bot= " & botMrs & ".", MessageTypeEnum.AddInfo)

            Dim ti As Integer = IIf(rounding.IsTopMark, intTimeBeforeTop, intTimeBeforeBot)
            Dim ta As Integer = IIf(rounding.IsTopMark, intTimeAfterTop, intTimeAfterBot)


            ' Calculate the mark rounding metrics for this MR and add it to the collection if it's a mark rounding.
            Dim IsValid As Boolean = rounding.DoCalculations(rounding.DateTime, rounding.IsTopMark, PTS, dcPerfVars, arrTackTimes, arrGybeTimes, TWSBins, Options.AvgTime, Options.minBspTrgPctg, ti, ta, PerfPolar, UpBSPTarget, UpTWATarget, DnBSPTarget, DnTWATarget, intRawDataFreq)

            ' Roundings for which this index evaluates to True are dropped. The others get the
            ' screening results below added as error codes.
            If rounding(MarkRoundingErrorEnum.NotAMarkRounding) Then
                ' Do nothing, just ignore it.
            Else
                ' These codes are added on top of whatever DoCalculations set, and each one forces
                ' IsValid to False.
                If r.HasTackJibeBefore Then
                    rounding.AddErrCode(MarkRoundingErrorEnum.TackJibeBefore)
                    rounding.IsValid = False
                End If
                If r.HasTackJibeAfter Then
                    rounding.AddErrCode(MarkRoundingErrorEnum.TackJibeAfter)
                    rounding.IsValid = False
                End If
                ' Needs at least half the window in the expected mode, e.g. 12 upwind points over
                ' a span of 29 is 0.41 and gives ReachingBefore.
                If r.IsTopMark Then
                    If r.PctBefore < 0.5 Then
                        rounding.AddErrCode(MarkRoundingErrorEnum.ReachingBefore)
                        rounding.IsValid = False
                    End If
                    If r.PctAfter < 0.5 Then
                        rounding.AddErrCode(MarkRoundingErrorEnum.ReachingAfter)
                        rounding.IsValid = False
                    End If
                Else
                    ' Because the bottom-mark Pct fields were filled in swapped order, PctAfter
                    ' (the downwind share before the crossing) maps to ReachingBefore.
                    If r.PctAfter < 0.5 Then
                        rounding.AddErrCode(MarkRoundingErrorEnum.ReachingBefore)
                        rounding.IsValid = False
                    End If
                    If r.PctBefore < 0.5 Then
                        rounding.AddErrCode(MarkRoundingErrorEnum.ReachingAfter)
                        rounding.IsValid = False
                    End If
                End If

                ' Add it to the collection.
                Dim m = Me.Add(rounding)
            End If

        Next r

        ' The counts include candidates later dropped as not a rounding.
        If Not IsNothing(eh) Then eh.Message("Top= " & topMrs & ", bot= " & botMrs & ".", MessageTypeEnum.Milestone)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no rounding has exactly this DateTime.
    ''' </summary>
    Public Function GetMarkRoundingAtDateTime(ByVal datetime As Date) As clMarkRounding

        Dim i = GetMarkRoundingIndexAtDateTime(datetime)
        If i = -1 Then Return Nothing
        Return MR(i)

    End Function
    ''' <summary>
    ''' Matches exact DateTime equality, including fractions of a second, and returns the first
    ''' index found or -1.
    ''' </summary>
    Public Function GetMarkRoundingIndexAtDateTime(ByVal dt As Date) As Integer
        If Not HasMarkRoundings Then Return -1
        For i As Integer = 0 To UBound(MR)
            If MR(i).DateTime = dt Then Return i
        Next
        Return -1   ' not found
    End Function

    ''' <summary>
    ''' Distinct TWS_Bin values in order of first appearance, compared as exact Doubles. Returns
    ''' Nothing when empty or on any exception.
    ''' </summary>
    Public Function GetTWSBins() As Double()
        Dim twsBins As New List(Of Double)
        Try

            If IsNothing(MR) Then Return Nothing

            For i = 0 To UBound(MR)
                If twsBins.Contains(MR(i).TWS_Bin) Then Continue For
                twsBins.Add(MR(i).TWS_Bin)
            Next
            If twsBins.Count = 0 Then Return Nothing

            Return twsBins.ToArray

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Exact Double comparison, so a bin value must match the stored TWS_Bin exactly.
    ''' </summary>
    Public Function GetMarkRoundingsByTWSBin(ByVal TWS_Bin As Double) As clMarkRounding()
        Dim mrs As New List(Of clMarkRounding)
        Try

            If IsNothing(MR) Then Return Nothing

            For i = 0 To UBound(MR)
                If MR(i).TWS_Bin = TWS_Bin Then mrs.Add(MR(i))
            Next
            If mrs.Count = 0 Then Return Nothing

            Return mrs.ToArray

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' With bMustBeValid False, every rounding not flagged IsTopMark is excluded and validity is
    ''' ignored.
    ''' </summary>
    Public Function GetTopMarkRoundings(ByVal bMustBeValid As Boolean) As clMarkRounding()
        Dim mrs As New List(Of clMarkRounding)
        Try

            If IsNothing(MR) Then Return Nothing

            For i = 0 To UBound(MR)
                If Not MR(i).IsTopMark Then Continue For
                If bMustBeValid AndAlso Not MR(i).IsValid Then Continue For
                mrs.Add(MR(i))
            Next
            If mrs.Count = 0 Then Return Nothing

            Return mrs.ToArray

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the valid roundings of both mark types, in MR order.
    ''' </summary>
    Public Function GetValidTopBotMarkRoundings() As clMarkRounding()
        Dim mrs As New List(Of clMarkRounding)
        Try

            If IsNothing(MR) Then Return Nothing

            For i = 0 To UBound(MR)
                If Not MR(i).IsValid Then Continue For
                mrs.Add(MR(i))
            Next
            If mrs.Count = 0 Then Return Nothing

            Return mrs.ToArray

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' A bottom mark is any rounding with IsTopMark False.
    ''' </summary>
    Public Function GetBotMarkRoundings(ByVal bMustBeValid As Boolean) As clMarkRounding()
        Dim mrs As New List(Of clMarkRounding)
        Try

            If IsNothing(MR) Then Return Nothing

            For i = 0 To UBound(MR)
                If MR(i).IsTopMark Then Continue For
                If bMustBeValid AndAlso Not MR(i).IsValid Then Continue For
                mrs.Add(MR(i))
            Next
            If mrs.Count = 0 Then Return Nothing

            Return mrs.ToArray

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removes msg together with its " | " separator. "No HS up before!  | X" becomes "X", and "X |
    ''' No HS up before! " becomes "X | " before the trailing separator is trimmed to "X".
    ''' </summary>
    Private Shared Function StripMsg(ByVal s As String, ByVal msg As String) As String
        If Not s.Contains(msg) Then Return s
        s = s.Replace(msg & " | ", "").Replace(msg, "")
        If s.EndsWith(" | ") Then s = s.Substring(0, s.Length - 3)
        Return s
    End Function

    ''' <summary>
    ''' Sails are read at the start of the before window and at the end of the after window. Earlier
    ''' NoSailsUp codes and messages are cleared and then re-derived, so calling this repeatedly
    ''' does not stack messages. A failure on one rounding is swallowed and the loop continues.
    ''' </summary>
    Public Sub UpdateSails(ByVal events As clEvents)
        If IsNothing(MR) Then Exit Sub
        If MR.Length = 0 Then Exit Sub

        For j = 0 To UBound(MR)
            Dim rounding = MR(j)
            Try

                ' Update sails before MR
                rounding.SailsUpBefore = events.GetSailsUpAtTime(rounding.DateTime.AddSeconds(0 - rounding.TimeBeforeSeconds - rounding.AvgTime))
                rounding.RemoveErrCode(MarkRoundingErrorEnum.NoSailsUp)
                rounding.ErrMsg = StripMsg(rounding.ErrMsg, $"No sails up before! ")
                rounding.ErrMsg = StripMsg(rounding.ErrMsg, $"No HS up before! ")
                rounding.ErrMsg = StripMsg(rounding.ErrMsg, $"No SS up before! ")
                rounding.ErrMsg = StripMsg(rounding.ErrMsg, $"No MS up before! ")
                ' With no headsail, staysail or spinnaker set, the message says MS if the mainsail
                ' is also missing and HS otherwise. It is prepended to any existing text, e.g. "No
                ' HS up before!  | X".
                If rounding.SailsUpBefore.Headsail = "" And rounding.SailsUpBefore.Staysail = "" And rounding.SailsUpBefore.Spinnaker = "" Then
                    rounding.AddErrCode(MarkRoundingErrorEnum.NoSailsUp)
                    rounding.ErrMsg = IIf(rounding.SailsUpBefore.Mainsail = "", "No MS up before! ", "No HS up before! ") & IIf(rounding.ErrMsg = "", "", " | " + rounding.ErrMsg)
                End If

                ' Update sails after MR. 
                rounding.SailsUpAfter = events.GetSailsUpAtTime(rounding.DateTime.AddSeconds(rounding.TimeAfterSeconds))
                If Not (rounding.SailsUpBefore.Headsail = "" And rounding.SailsUpBefore.Staysail = "" And rounding.SailsUpBefore.Spinnaker = "") Then rounding.RemoveErrCode(MarkRoundingErrorEnum.NoSailsUp)
                ' Removes the previous after-messages so the check below can re-add them without
                ' duplicates.
                rounding.ErrMsg = StripMsg(rounding.ErrMsg, $"No sails up after! ")
                rounding.ErrMsg = StripMsg(rounding.ErrMsg, $"No HS up after! ")
                rounding.ErrMsg = StripMsg(rounding.ErrMsg, $"No SS up after! ")
                rounding.ErrMsg = StripMsg(rounding.ErrMsg, $"No MS up after! ")
                If rounding.SailsUpAfter.Headsail = "" And rounding.SailsUpAfter.Staysail = "" And rounding.SailsUpAfter.Spinnaker = "" Then
                    rounding.AddErrCode(MarkRoundingErrorEnum.NoSailsUp)
                    rounding.ErrMsg = IIf(rounding.SailsUpAfter.Mainsail = "", "No MS up after! ", "No HS up after! ") & IIf(rounding.ErrMsg = "", "", " | " + rounding.ErrMsg)
                End If

                ' A rounding with no error left after the sail checks is marked Valid.
                If rounding.ErrCode = MarkRoundingErrorEnum.NotDefined Then rounding.ErrCode = MarkRoundingErrorEnum.Valid

            Catch ex As Exception
            End Try

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds MR without the entries whose DateTime equals dt, and records dt in deletedMR only
    ''' once. If nothing remains, MR becomes Nothing and HasMarkRoundings turns False.
    ''' </summary>
    Public Sub DeleteMarkRounding(ByVal dt As Date)
        If IsNothing(MR) Then Exit Sub
        If MR.Length = 0 Then Exit Sub

        Dim newMR() As clMarkRounding
        For i As Integer = 0 To UBound(MR)
            If MR(i).DateTime = dt Then
                If Not IsNothing(deletedMR) Then
                    If deletedMR.Contains(dt) Then Continue For
                End If

                If IsNothing(deletedMR) Then
                    ReDim deletedMR(0)
                Else
                    ReDim Preserve deletedMR(deletedMR.Length)
                End If
                deletedMR(UBound(deletedMR)) = MR(i).DateTime
            Else
                If IsNothing(newMR) Then
                    ReDim newMR(0)
                Else
                    ReDim Preserve newMR(newMR.Length)
                End If
                newMR(UBound(newMR)) = MR(i)
            End If
        Next
        MR = newMR

    End Sub

    ''' <summary>
    ''' Returns False if the file is missing or either read sets err, and True otherwise, including
    ''' when single roundings fail silently in the merge.
    ''' </summary>
    Public Function UpdateFromEventFile(ByVal filename As String, ByVal DayStart As Date, ByVal DayStop As Date, ByVal mrOp As clMarkRoundingOptions, ByVal rawDataFreq As Integer, ByRef err As String) As Boolean
        If Not IO.File.Exists(filename) Then Return False


        Dim newMRs() As clMarkRounding
        Dim deletedMRs() As Date
        Dim cData As New clData(Nothing)
        err = ""
        newMRs = cData.ReadMarkRoundingsFromXMLFile(filename, DayStart, DayStop, mrOp, False, err)
        If err <> "" Then Return False
        deletedMRs = cData.ReadDeletedMarkRoundingsFromXMLFile(filename, err)
        If err <> "" Then Return False
        ' A file with neither new nor deleted roundings leaves the collection unchanged.
        If IsNothing(deletedMRs) And IsNothing(newMRs) Then Return True

        'Delete all existing MRs that are also at the file
        If HasMarkRoundings Then
            ' DeleteMarkRounding matches exact times, so for averaged data the deleted times are
            ' rounded the same way the stored times are.
            If Not IsNothing(deletedMRs) Then
                For i As Integer = 0 To UBound(deletedMRs)
                    If rawDataFreq > 1 Then
                        ' For 1min average data, make sure the marks deleted are rounded to the last minute of the avg time
                        deletedMRs(i) = CommonFilesUtil.modUtilities.RoundSeconds(deletedMRs(i), rawDataFreq)
                    End If
                    Me.DeleteMarkRounding(deletedMRs(i))
                Next
            End If
        End If

        'Add All new MarkRoundings that don't conflict with other existing MarkRoundings in the perf collection
        If IsNothing(newMRs) Then Return True

        ' Rounds new times before the conflict check so they compare on the same grid as existing
        ' roundings.
        If rawDataFreq > 1 Then
            For i As Integer = 0 To UBound(newMRs)
                ' For 1min average data, make sure the new marks added are rounded to the last minute of the avg time
                newMRs(i).DateTime = CommonFilesUtil.modUtilities.RoundSeconds(newMRs(i).DateTime, rawDataFreq)
            Next
        End If

        ' New roundings are added only when the collection already holds roundings.
        For i As Integer = 0 To UBound(newMRs)
            Dim isConflict As Boolean = False


            If HasMarkRoundings Then

                For j As Integer = 0 To UBound(MR)
                    ' try to identify existing/new conflicting markroundings only based on their datetimes.
                    ' if gap > 10sec, then no conflict
                    If DateDiff(DateInterval.Second, newMRs(i).DateTime, MR(j).DateTime) > 10 Then
                        Exit For
                    End If

                    ' if gap <= 10sec, then conflict
                    ' can't use the tws bin to check for conflicts, because sometimes MR can be very close to eachother (more than 3min apart), in
                    ' which case their tws-bin is different... so if we are adding an MR that is close to an existing MR, we auto-detect conflict.
                    If Math.Abs(DateDiff(DateInterval.Second, MR(j).DateTime, newMRs(i).DateTime)) <= 10 Then
                        isConflict = True
                        Exit For
                    End If

                Next
                If Not isConflict Then
                    Me.Add(newMRs(i))
                End If

            End If

        Next
        ' Sorting restores ascending order, which the matching pass below walks through.
        Me.Sort()

        ''' Set the corresponding new MRs that are the same led by the datetime
        ''' the same as the existing MR. Then set the verified data of the 
        ''' existing MR with the new values (tw, sm, t, ls, leg, bin, ...)
        If HasMarkRoundings Then
            ' Pairs each existing rounding with the file rounding within 10 s, preferring the
            ' closer one. Both DateTimes are rounded in place to whole seconds along the way.
            For j As Integer = 0 To UBound(MR)
                Try
                    ' Cleared first so that an existing rounding with no file match ends with
                    ' mrFromFile Nothing.
                    MR(j).mrFromFile = Nothing
                    Dim newMR As clMarkRounding = Nothing
                    Dim closestGap As Integer = -1
                    Dim gap As Integer = -1
                    For i = 0 To UBound(newMRs)
                        If rawDataFreq > 1 Then
                            ' If the rawDataFromeq>1 (i.e. the avgTime is more than 1min), then all datetimes should be rounded to the end of the avg block (zero secs),
                            ' E.g. for 1min average data. all marks /events should have datetimes with zero seconds like 14:59.00, 15:59.00, etc.
                            newMRs(i).DateTime = CommonFilesUtil.modUtilities.RoundSeconds(newMRs(i).DateTime, rawDataFreq)
                        End If
                        newMRs(i).DateTime = CommonFilesUtil.modUtilities.RoundMillisec(newMRs(i).DateTime, 1000)
                        MR(j).DateTime = CommonFilesUtil.modUtilities.RoundMillisec(MR(j).DateTime, 1000)
                        gap = DateDiff(DateInterval.Second, newMRs(i).DateTime, MR(j).DateTime)
                        ' The early exit applies only once a match with a gap of zero or more is
                        ' recorded; a negative closestGap keeps the scan going.
                        If closestGap > -1 Then
                            If Math.Abs(gap) > Math.Abs(closestGap) Then
                                ' the gap is starting to increase, don't look any further, break the loop. It was the last best (the closest one so far)
                                Exit For
                            End If
                        End If
                        ' A later match within 10 s replaces an earlier one. For example, gaps 8
                        ' then 3 keep the second, and a following gap of 12 ends the scan.
                        If Math.Abs(gap) <= 10 Then
                            newMR = newMRs(i)
                            closestGap = gap
                        End If
                    Next
                    If IsNothing(newMR) Then Continue For

                    ' Shifts the windows so they keep the file rounding's absolute times. A file
                    ' rounding at 12:00:05 with 60/30 against an existing one at 12:00:00 gives a
                    ' gap of -5, so before becomes 55 and after becomes 35; both still start at
                    ' 11:59:05 and end at 12:00:35.
                    MR(j).TimeBeforeSeconds = (newMR.TimeBeforeSeconds + closestGap)
                    MR(j).TimeAfterSeconds = (newMR.TimeAfterSeconds - closestGap)
                    MR(j).AvgTime = newMR.AvgTime
                    If rawDataFreq > 1 Then
                        ' For averaged data, window lengths snap to whole multiples of
                        ' rawDataFreq, e.g. 118/60 rounds to 2 and gives 120.
                        MR(j).TimeBeforeSeconds = (CommonFilesUtil.JalneRel.Misc.MathRound(MR(j).TimeBeforeSeconds / rawDataFreq, 0)) * rawDataFreq
                        MR(j).TimeAfterSeconds = (CommonFilesUtil.JalneRel.Misc.MathRound(MR(j).TimeAfterSeconds / rawDataFreq, 0)) * rawDataFreq
                        MR(j).AvgTime = (CommonFilesUtil.JalneRel.Misc.MathRound(MR(j).AvgTime / rawDataFreq, 0)) * rawDataFreq
                    End If
                    ' AvgTime is never left below one raw interval, e.g. 0 after rounding becomes
                    ' rawDataFreq.
                    If MR(j).AvgTime < rawDataFreq Then MR(j).AvgTime = rawDataFreq
                    ' Validity and error text from the file replace the values that detection
                    ' computed.
                    MR(j).IsValid = newMR.IsValid
                    MR(j).ErrCode = newMR.ErrCode
                    MR(j).ErrMsg = newMR.ErrMsg
                    MR(j).mrFromFile = newMR
                Catch ex As Exception
                End Try
            Next
        End If
        Me.Sort()

        Return True

    End Function


End Class
End Namespace
