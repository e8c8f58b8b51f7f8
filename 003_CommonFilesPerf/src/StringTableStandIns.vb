' Stands in for the string tables this library reads its texts from (A.j.gc, bare gc, afic and
' IDS_PhaseList); the
' table is not in the repository. Every accessor gives a token made from its key alone, "s" & key,
' the same on every call (POLICY.md, hidden strings).

Partial Friend NotInheritable Class A
    Friend NotInheritable Class j
        Public Shared Function gc(ByVal key As Object) As String
            Return "s" & CStr(key)
        End Function
    End Class
End Class

Friend Module StringTable
    Public Function gc(ByVal key As Object) As String
        Return "s" & CStr(key)
    End Function
    Public Function afic(ByVal key As Object) As String
        Return "s" & CStr(key)
    End Function
    Public Function IDS_PhaseList(ByVal key As Object) As String
        Return "s" & CStr(key)
    End Function
End Module
