' Stands in for the string tables this library reads its texts from; the tables are not in the
' repository. Every accessor gives a token made from its key alone, "s" & key, the same on every
' call (POLICY.md, hidden strings).
' They sit in a namespace of their own, imported by the project, so that no other part's
' "Imports CommonFilesUtil.A" (or .T) meets them.

Namespace StringTables
    Friend NotInheritable Class t
        Public Shared Function ex(ByVal key As Integer) As String
            Return "s" & key
        End Function
    End Class

    Friend NotInheritable Class A
        Friend NotInheritable Class t
            Public Shared Function ex(ByVal key As Integer) As String
                Return "s" & key
            End Function
        End Class
    End Class

    Friend NotInheritable Class L
        Friend Enum e
            ErrCalcAWSolver
        End Enum

        Friend NotInheritable Class t
            Public Shared Function ex(ByVal key As e) As String
                Return "s" & CInt(key)
            End Function
        End Class
    End Class

    Friend Module Lang
        Public Function Translation(ByVal key As Integer) As String
            Return "s" & key
        End Function
    End Module

    Friend Module myTrans
        Public Function translateErrMsg(ByVal key As Integer) As String
            Return "s" & key
        End Function
    End Module

    Friend NotInheritable Class API
        Friend NotInheritable Class Language
            Public Shared Function GetString(ByVal key As String) As String
                Return "s" & key
            End Function
        End Class
    End Class
End Namespace

Partial Public Module modUtilities
    Public Function gc(ByVal key As Object) As String
        Return "s" & key
    End Function
End Module
