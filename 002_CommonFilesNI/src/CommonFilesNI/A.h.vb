''' <summary>
''' Stands in for a string table that is not in the repository: the library reads its own strings
''' through A.h.db(key). Each key gives the neutral token "s" &amp; key, the same on every call.
''' </summary>
Friend NotInheritable Class A
    Friend NotInheritable Class h
        Friend Shared Function db(key As Integer) As String
            Return "s" & key
        End Function
    End Class
End Class
