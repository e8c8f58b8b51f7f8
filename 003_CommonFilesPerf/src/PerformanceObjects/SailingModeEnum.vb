' Point-of-sail flags, where All (15) ORs the first four and leaves out CloseHauled and
' CloseReaching.
Namespace PerformanceObjects
Public Enum SailingModeEnum As Integer
    NotDefined = 0
    Upwind = 1
    Reaching = 2
    BroadReaching = 4
    Downwind = 8
    All = 15
    CloseHauled = 16
    CloseReaching = 32
End Enum
End Namespace
