''' <summary>
''' Stand-in for a string table that is not in the repository. Each key gives the same neutral
''' token, "s" followed by the key; no text is recovered.
''' </summary>
Public Class StringTable

    Public Shared Function jq(ByVal key As Integer) As String
        Return "s" & key
    End Function

    Public Shared Function GetString(ByVal key As Integer) As String
        Return "s" & key
    End Function

End Class
