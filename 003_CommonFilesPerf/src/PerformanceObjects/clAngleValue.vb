' Pairs an angle with a value as a plain, mutable data holder.
Namespace PerformanceObjects
Public Class clAngleValue
    Public Angle As Double
    Public Value As Double
End Class
End Namespace
