' Manoeuvre kind, where Both is 4, its own bit, not Tack OR Jibe (3).
Namespace PerformanceObjects
Public Enum TackJibeTypeEnum As Integer
    Tack = 1
    Jibe = 2
    Both = 4
End Enum
End Namespace
