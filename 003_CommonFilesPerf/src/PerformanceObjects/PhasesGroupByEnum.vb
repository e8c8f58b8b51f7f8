Namespace PerformanceObjects
Public Enum PhasesGroupByEnum As Integer
    None = 0
    Tack = 1
    SailingMode = 2
    PhaseType = 3
    Leg = 4
    ''' <summary>
    ''' SailsUp is 5 here and in PhasesSortByEnum; other numbers mean different things.
    ''' </summary>
    SailsUp = 5         ' Eg. reach group under headsail
End Enum
End Namespace
