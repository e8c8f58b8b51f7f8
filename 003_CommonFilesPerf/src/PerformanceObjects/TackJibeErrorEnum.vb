' Validity flags for a tack or jibe that combine as bits, so IllegalTWABefore plus IllegalTWAAfter
' gives 48, and Valid is 1, not 0.
Namespace PerformanceObjects
Public Enum TackJibeErrorEnum As Integer
    NotDefined = 0
    Valid = 1
    NoSailsUp = 2
    NotEnoughPointsBefore = 4
    NotEnoughPointsAfter = 8
    IllegalTWABefore = 16
    IllegalTWAAfter = 32
    TooCloseToPreviousTJ = 64
    TooCloseToNextTJ = 128
    UnselectedByUser = 256
    NotATackOrJibe = 512
    NotEnoughPointsDuring = 1024
    Not1sData = 2048
    PointBeforeNotOnTrack = 4096
    PointAfterNotOnTrack = 8192
End Enum
End Namespace
