' Constants of clPhases that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clPhases
        ''' <summary>
        ''' Legend texts for regatta phase types and for phases whose sailing mode, sails up, tack
        ''' or race leg has no value.
        ''' </summary>
        Private Const LEGEND_PhaseType_Regatta_Antiphase As String = "Antiphase"
        Private Const LEGEND_PhaseType_Regatta_PortStbd As String = "PortStbd"
        Private Const LEGEND_Phase_SailingMode_NotDefined As String = "Sailing mode not defined"
        Private Const LEGEND_Phase_SailsUp_NotDefined As String = "Sails up not defined"
        Private Const LEGEND_Phase_Tack_NotApplicable As String = "Tack not applicable"
        Private Const LEGEND_PhasesGroup_All As String = "All"
        Private Const LEGEND_RaceLeg_NotDefined As String = "Race leg not defined"
        Private Const LabelSeparator As String = " - "
        ''' <summary>
        ''' A .NET custom time format: 24-hour hours, minutes and seconds, so 2:05:09 pm reads
        ''' "14:05:09".
        ''' </summary>
        Private Const cBM_Waypoint_Information_Window_Time As String = "HH:mm:ss"
        Private Const cErrPhaseObj_GetPhasesInBin As String = "Error getting the phases in a bin: "
        Private Const cErrSortingPhasesByTwa As String = "Error sorting the phases by TWA: "
        Private Const cErrSortingPhasesByTwb As String = "Error sorting the phases by TWS bin: "
        ''' <summary>
        ''' Placeholder text written where a value cannot be given.
        ''' </summary>
        Private Const cNotAValue As String = "N/A"
        Private Const cReportDatesNotConsistent As String = "The report dates are not consistent."
        Private Const cSailingMode_BroadReaching As String = "BroadReaching"
        Private Const cSailingMode_CloseHauled As String = "CloseHauled"
        Private Const cSailingMode_CloseReaching As String = "CloseReaching"
        Private Const cSailingMode_Reaching As String = "Reaching"
        Private Const cTackEnter_Port As String = "Port"
        Private Const cTackEnter_Stbd As String = "Stbd"
        ''' <summary>
        ''' Variable names held as text; the suffixes _Bin, _Targ, Eff and Geo mark further
        ''' variables alongside the base ones.
        ''' </summary>
        Private Const cVarBSP As String = "BSP"
        Private Const cVarBSPEff As String = "BSPEff"
        Private Const cVarBSP_Bin As String = "BSP_Bin"
        Private Const cVarBSP_Targ As String = "BSP_Targ"
        Private Const cVarBoat As String = "Boat"
        Private Const cVarCMG As String = "CMG"
        Private Const cVarHDG As String = "HDG"
        Private Const cVarSOG As String = "SOG"
        Private Const cVarSOG_Bin As String = "SOG_Bin"
        Private Const cVarStartTime As String = "StartTime"
        Private Const cVarTWA As String = "TWA"
        Private Const cVarTWS As String = "TWS"
        Private Const cVarTWS_Bin As String = "TWS_Bin"
        Private Const cVarTime As String = "Time"
        Private Const cVarVMG As String = "VMG"
        Private Const cVarVMGEff As String = "VMGEff"
        Private Const cVarVMGEffGeo As String = "VMGEffGeo"
        Private Const cVarVMG_BSP As String = "VMG_BSP"
        Private Const cVarVMG_TargBSP As String = "VMG_TargBSP"
        Private Const cVarVMG_TargGeo As String = "VMG_TargGeo"

        ''' <summary>
        ''' Orders two phases by their value of the variable pv: numbers as numbers, other values
        ''' as text; descending when ascending is False.
        ''' </summary>
        Private Function CompareVariables(ByVal x As clPhase, ByVal y As clPhase, ByVal ascending As Boolean, ByVal pv As String) As Integer
            ' Each phase's value is read once and reused for both the type test and the
            ' comparison.
            Dim vx As Object = x.Value(pv), vy As Object = y.Value(pv)
            Dim r As Integer
            ' Only when both values are numeric are they compared as numbers, so 9 sorts before
            ' 10. If either value is not numeric, both are compared as text, where "10" sorts
            ' before "9".
            If IsNumeric(vx) And IsNumeric(vy) Then
                r = CDbl(vx).CompareTo(CDbl(vy))
            Else
                r = String.Compare(CStr(vx), CStr(vy))
            End If
            ' Negating the result reverses the order for a descending sort, and equal values stay
            ' equal.
            Return IIf(ascending, r, -r)
        End Function

        Partial Private Class clProgressAvg
            ''' <summary>
            ''' The two lists are parallel: the weight at index i belongs to the value at index i. A
            ''' repeated value is appended again rather than merged.
            ''' </summary>
            Public Sub AddValue(ByVal value As String, ByVal weight As Double)
                arrValuePH.Add(value)
                arrValueWeight.Add(weight)
            End Sub

            ''' <summary>
            ''' The value whose weights add up to the most; "" when there is none.
            ''' </summary>
            Public Function ValueWithMostImpact() As String
                If arrValuePH.Count = 0 Then Return ""
                ' Each value is paired with its weight by index, equal values are grouped
                ' (case-sensitive), and the group with the largest weight total wins. For example,
                ' A 2, B 3, A 1.5 gives A 3.5 against B 3, so the result is "A". On a tie, the
                ' value added first wins, because grouping keeps first-appearance order and the
                ' sort is stable.
                Return arrValuePH.Select(Function(v, i) New With {.v = v, .w = arrValueWeight(i)}).GroupBy(Function(a) a.v).OrderByDescending(Function(g) g.Sum(Function(a) a.w)).First.Key
            End Function

            ''' <summary>
            ''' The value added most often; "" when there is none.
            ''' </summary>
            Public Function ValueWithHighestCount() As String
                If arrValuePH.Count = 0 Then Return ""
                ' On a tie, the value added first wins. For example, A, B, B, A gives a count of
                ' two each, so the result is "A".
                Return arrValuePH.GroupBy(Function(v) v).OrderByDescending(Function(g) g.Count).First.Key
            End Function
        End Class
    End Class
End Namespace
