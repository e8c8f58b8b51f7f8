' Holds a phase's start time and its length in whole seconds, and Dim makes both fields public.
Namespace PerformanceObjects
Public Structure structPhaseStartTimeAndDurationSec
    Dim dtStartTime As Date
    Dim DurationSec As Integer
End Structure
End Namespace
