' Stand-in for the string tables that are not in the repository. The program reads its hidden strings
' through ResourceHolder.sk(key) and ResourceHolder.GetString(key) (Embedded.ResourceHolder; the
' wizard also names it Localization.ResourceHolder, an alias in the project file), through
' My.Resources.vbStrings.Item(key) and through gText(key). Each gives back a neutral token made from
' its key alone, "s" & key, the same on every call.

Namespace Global.Embedded

    Public Module ResourceHolder

        Public Function sk(ByVal key As Integer) As String
            Return "s" & key
        End Function

        Public Function GetString(ByVal key As Integer) As String
            Return "s" & key
        End Function

    End Module

End Namespace

Namespace My.Resources

    Friend Module vbStrings

        Public Function Item(ByVal key As Integer) As String
            Return "s" & key
        End Function

    End Module

End Namespace

Friend Module StringTable

    Public Function gText(ByVal key As Integer) As String
        Return "s" & key
    End Function

End Module
