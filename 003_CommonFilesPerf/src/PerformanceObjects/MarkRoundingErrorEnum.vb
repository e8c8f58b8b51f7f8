' Reasons a mark rounding is valid or rejected, as single-bit flags that can be OR-ed, so
' NotEnoughPointsBefore plus TooSlowAfter gives 131076, and bits 16 and 32 go unused here.
Namespace PerformanceObjects
Public Enum MarkRoundingErrorEnum As Integer
    NotDefined = 0
    Valid = 1
    NoSailsUp = 2
    NotEnoughPointsBefore = 4
    NotEnoughPointsAfter = 8
    TooCloseToPreviousMR = 64
    TooCloseToNextMR = 128
    UnselectedByUser = 256
    NotAMarkRounding = 512
    NotEnoughPointsDuring = 1024
    Not1sData = 2048
    ReachingBefore = 4096
    ReachingAfter = 8192
    TackJibeBefore = 16384
    TackJibeAfter = 32768
    TooSlowBefore = 65536
    TooSlowAfter = 131072
End Enum
End Namespace
