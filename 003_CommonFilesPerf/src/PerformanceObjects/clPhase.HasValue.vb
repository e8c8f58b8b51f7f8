' Members of clPhase that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clPhase
        ''' <summary>
        ''' True when the phase knows the performance variable VarName.
        ''' </summary>
        Public Function HasValue(ByVal VarName As String) As Boolean
            Return Not IsNothing(dcPerfVars) AndAlso dcPerfVars.ContainsKey(VarName)
        End Function
    End Class
End Namespace
