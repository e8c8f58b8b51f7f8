Namespace Global.AppCore
    ''' <summary>
    ''' Stands in for the string table this program reads its texts from; the table is not in the
    ''' repository. Every accessor gives a token made from its key alone, "s" &amp; key, the same on
    ''' every call. No text is recovered.
    ''' </summary>
    Friend NotInheritable Class StringTable

        Public Shared Function fv(ByVal key As Integer) As String
            Return "s" & key
        End Function

        Public Shared Function GetString(ByVal key As Integer) As String
            Return "s" & key
        End Function

        Public Shared Function ToEnglish(ByVal key As Integer) As String
            Return "s" & key
        End Function

    End Class
End Namespace
