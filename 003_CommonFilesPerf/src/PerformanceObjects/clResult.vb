' Pairs a result value, False by default, with a message, empty by default.
Namespace PerformanceObjects
    Public Class clResult
        Public result As Object = False
        Public message As String = ""
    End Class
End Namespace
