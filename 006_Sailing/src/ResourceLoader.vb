' Stand-in for a string table that is not in the repository. The library reads its hidden strings
' (and the names of its resources) through ResourceLoader.GetString(key) and ResourceLoader.zy(key);
' each gives back a neutral token made from its key alone, "s" & key, the same on every call.
Friend Module ResourceLoader

    Public Function GetString(ByVal key As Integer) As String
        Return "s" & key
    End Function

    Public Function zy(ByVal key As Integer) As String
        Return "s" & key
    End Function

End Module
