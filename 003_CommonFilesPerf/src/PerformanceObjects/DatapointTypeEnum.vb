Namespace PerformanceObjects
''' <summary>
''' DatapointTypeEnum - if a data sample is part of a tack, jibe, or rounding mark,
''' it gets this value. Otherwise, it defaults to 0 which means "None".
''' </summary>
Public Enum DatapointTypeEnum As Integer
    None = 0
    ''' <summary>
    ''' Sequential, not flags: Tack Or Jibe gives 3, which reads as Tacking.
    ''' </summary>
    Tack = 1
    Jibe = 2
    Tacking = 3
    Jibing = 4
    RoundingMark = 5
    TopMark = 6
    BotMark = 7
End Enum
End Namespace
