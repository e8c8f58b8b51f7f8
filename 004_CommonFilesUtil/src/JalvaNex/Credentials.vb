' Groups a user id, password and key, each defaulting to an empty string.
Namespace JalvaNex

Public Class Credentials
    Public Property userid As String = ""
    Public Property password As String = ""
    Public Property key As String = ""
End Class

End Namespace
