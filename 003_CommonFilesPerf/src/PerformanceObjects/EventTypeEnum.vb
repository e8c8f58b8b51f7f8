Namespace PerformanceObjects
Public Enum EventTypeEnum As Integer
    DayStart = 1
    SailsUp = 2
    ManualEntry = 4
    GoodBalance = 8
    TechnicalProblem = 32
    MiscEvent = 64
    PhotoEvent = 128
    DayStop = 512
    RaceStartGun = 1024
    RaceFinish = 2048
    RaceMark = 4096
    BadBalance = 8192
    StartTesting = 16384
    StopTesting = 32768
    ''' <summary>
    ''' All (65535) sets all 16 low bits, including unassigned 16 and 256.
    ''' </summary>
    All = 65535
End Enum
End Namespace
