' Which tack, where Both (3) equals Port (1) OR Stbd (2).
Namespace PerformanceObjects
Public Enum TackEnum As Integer
    NotDefined = 0
    Port = 1
    Stbd = 2
    Both = 3
End Enum
End Namespace
