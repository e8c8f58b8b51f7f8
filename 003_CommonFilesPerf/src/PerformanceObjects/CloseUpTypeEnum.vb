' Kinds of close-up view, where LastOpened is -1, below every real kind numbered 0 to 8.
Namespace PerformanceObjects
Public Enum CloseUpTypeEnum
    LastOpened = -1
    Prestart = 0
    Tack = 1
    Jibe = 2
    TopMark = 3
    BottomMark = 4
    Other = 5
    RaceLeg_Upwind = 6
    RaceLeg_Downwind = 7
    RaceLeg_Other = 8
End Enum
End Namespace
