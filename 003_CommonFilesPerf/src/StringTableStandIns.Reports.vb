' Stands in for the string tables the Excel reports read their texts from (LngR.gc in
' clExcelPerfReport.CellColours, gcTranslation.gc in clExcelPerfReport.PhaseReportVariables); the tables are not in the
' repository. Every accessor gives a token made from its key alone, "s" & key, the same on every
' call (POLICY.md, hidden strings).

Friend NotInheritable Class LngR
    Public Shared Function gc(ByVal key As Object) As String
        Return "s" & CStr(key)
    End Function
End Class

Friend NotInheritable Class gcTranslation
    Public Shared Function gc(ByVal key As Object) As String
        Return "s" & CStr(key)
    End Function
End Class
