' Pairs a numeric location id with its name, defaulting to zero and empty.
Namespace PerformanceObjects
Public Class clSailLocation
    Public idSailLocation As Int64 = 0
    Public Name As String = ""
End Class
End Namespace
