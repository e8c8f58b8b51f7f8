' Chooses what an arrow label shows, and Both (3) is Speed (1) OR Angle (2) as bits.
Namespace PerformanceObjects
Public Enum ArrowLabelDisplayType As Integer
    None = 0
    Speed = 1
    Angle = 2
    Both = 3
End Enum
End Namespace
