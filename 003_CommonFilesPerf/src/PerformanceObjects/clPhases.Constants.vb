' Constants of clPhases that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clPhases
        Private Const LEGEND_PhaseType_Regatta_Antiphase As String = "LEGEND_PhaseType_Regatta_Antiphase"
        Private Const LEGEND_PhaseType_Regatta_PortStbd As String = "LEGEND_PhaseType_Regatta_PortStbd"
        Private Const LEGEND_Phase_SailingMode_NotDefined As String = "LEGEND_Phase_SailingMode_NotDefined"
        Private Const LEGEND_Phase_SailsUp_NotDefined As String = "LEGEND_Phase_SailsUp_NotDefined"
        Private Const LEGEND_Phase_Tack_NotApplicable As String = "LEGEND_Phase_Tack_NotApplicable"
        Private Const LEGEND_PhasesGroup_All As String = "LEGEND_PhasesGroup_All"
        Private Const LEGEND_RaceLeg_NotDefined As String = "LEGEND_RaceLeg_NotDefined"
        Private Const LabelSeparator As String = " - "
        Private Const cBM_Waypoint_Information_Window_Time As String = "cBM_Waypoint_Information_Window_Time"
        Private Const cErrPhaseObj_GetPhasesInBin As String = "cErrPhaseObj_GetPhasesInBin"
        Private Const cErrSortingPhasesByTwa As String = "cErrSortingPhasesByTwa"
        Private Const cErrSortingPhasesByTwb As String = "cErrSortingPhasesByTwb"
        Private Const cNotAValue As String = "cNotAValue"
        Private Const cReportDatesNotConsistent As String = "cReportDatesNotConsistent"
        Private Const cSailingMode_BroadReaching As String = "cSailingMode_BroadReaching"
        Private Const cSailingMode_CloseHauled As String = "cSailingMode_CloseHauled"
        Private Const cSailingMode_CloseReaching As String = "cSailingMode_CloseReaching"
        Private Const cSailingMode_Reaching As String = "cSailingMode_Reaching"
        Private Const cTackEnter_Port As String = "cTackEnter_Port"
        Private Const cTackEnter_Stbd As String = "cTackEnter_Stbd"
        Private Const cVarBSP As String = "cVarBSP"
        Private Const cVarBSPEff As String = "cVarBSPEff"
        Private Const cVarBSP_Bin As String = "cVarBSP_Bin"
        Private Const cVarBSP_Targ As String = "cVarBSP_Targ"
        Private Const cVarBoat As String = "cVarBoat"
        Private Const cVarCMG As String = "cVarCMG"
        Private Const cVarHDG As String = "cVarHDG"
        Private Const cVarSOG As String = "cVarSOG"
        Private Const cVarSOG_Bin As String = "cVarSOG_Bin"
        Private Const cVarStartTime As String = "cVarStartTime"
        Private Const cVarTWA As String = "cVarTWA"
        Private Const cVarTWS As String = "cVarTWS"
        Private Const cVarTWS_Bin As String = "cVarTWS_Bin"
        Private Const cVarTime As String = "cVarTime"
        Private Const cVarVMG As String = "cVarVMG"
        Private Const cVarVMGEff As String = "cVarVMGEff"
        Private Const cVarVMGEffGeo As String = "cVarVMGEffGeo"
        Private Const cVarVMG_BSP As String = "cVarVMG_BSP"
        Private Const cVarVMG_TargBSP As String = "cVarVMG_TargBSP"
        Private Const cVarVMG_TargGeo As String = "cVarVMG_TargGeo"

        ''' <summary>
        ''' Orders two phases by their value of the variable pv: numbers as numbers, other values
        ''' as text; descending when ascending is False.
        ''' </summary>
        Private Function CompareVariables(ByVal x As clPhase, ByVal y As clPhase, ByVal ascending As Boolean, ByVal pv As String) As Integer
            Dim vx As Object = x.Value(pv), vy As Object = y.Value(pv)
            Dim r As Integer
            If IsNumeric(vx) And IsNumeric(vy) Then
                r = CDbl(vx).CompareTo(CDbl(vy))
            Else
                r = String.Compare(CStr(vx), CStr(vy))
            End If
            Return IIf(ascending, r, -r)
        End Function

        Partial Private Class clProgressAvg
            Public Sub AddValue(ByVal value As String, ByVal weight As Double)
                arrValuePH.Add(value)
                arrValueWeight.Add(weight)
            End Sub

            ''' <summary>
            ''' The value whose weights add up to the most; "" when there is none.
            ''' </summary>
            Public Function ValueWithMostImpact() As String
                If arrValuePH.Count = 0 Then Return ""
                Return arrValuePH.Select(Function(v, i) New With {.v = v, .w = arrValueWeight(i)}).GroupBy(Function(a) a.v).OrderByDescending(Function(g) g.Sum(Function(a) a.w)).First.Key
            End Function

            ''' <summary>
            ''' The value added most often; "" when there is none.
            ''' </summary>
            Public Function ValueWithHighestCount() As String
                If arrValuePH.Count = 0 Then Return ""
                Return arrValuePH.GroupBy(Function(v) v).OrderByDescending(Function(g) g.Count).First.Key
            End Function
        End Class
    End Class
End Namespace
