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
    ''' <summary>
    ''' Names the OnboardAssistant's forms use. Each has its own value, above All: the events
    ''' file stores a type by its name, so no name may share another's value.
    ''' </summary>
    NewBDCfg = 65556
    GoldenMoment = 65560
    Config = 65565
    CalibrationEvent = 65566
    BoatDayConfig = 65567
    SessionStart = 65572
    Upwind = 65573
    Away = 65574
    Reach = 65575
    Downwind = 65576
    Tack = 65577
    ErrorNoteAdded = 65578
End Enum
End Namespace
