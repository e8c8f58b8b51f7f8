' Chooses whether line crossings are detected or ignored, and an unset value is AutoDetect (0).
Namespace PerformanceObjects
Public Enum CrossLineType
    AutoDetect
    Ignore
End Enum
End Namespace
