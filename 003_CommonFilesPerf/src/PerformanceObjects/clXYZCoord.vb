' Holds a point as three public Double coordinates X, Y and Z, each starting at 0.
Namespace PerformanceObjects
Public Class clXYZCoord
    Public X As Double
    Public Y As Double
    Public Z As Double

    Public Sub New()
    End Sub


End Class
End Namespace
