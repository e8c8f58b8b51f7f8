' Pairs a manoeuvre time with isTack, which is True for a tack.
Namespace PerformanceObjects
Public Structure TackJibeTuple
    Public DateTime As Date
    Public isTack As Boolean
End Structure
End Namespace
