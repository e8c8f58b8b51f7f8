' Lists event kinds, from session start and stop to race and calibration events; Unspecified is
' zero, the default.
Namespace JalvaNex
    Public Enum EventTypeEnum
        Unspecified
        SailsUp
        ManualEntryVar
        Comment
        TechnicalProblem
        Balance
        Calibration
        RaceStarted
        Testing
        MarkRounding
        RaceFininshed
        RaceCancelled
        StartSession
        StopSession

    End Enum
End Namespace
