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
    StartGun = 65536
    Mark = 65537
    Finish = 65538
    DayZero = 65539
    StartRace = 65540
    Testing = 65541
    SailChange = 65542
    Sail = 65543
    Launch = 65544
    BalanceEventBad = 65545
    Balance = 65546
    UserEntered = 65547
    TestingStop = 65548
    TestingStart = 65549
    StopTestingClick = 65550
    StopRace = 65551
    StartTestingClick = 65552
    SlupChange = 65553
    RaceStart = 65554
    Photo = 65555
    NewBDCfg = 65556
    Misc = 65557
    Manual_Data_Entry = 65558
    ManualEntryValues = 65559
    GoldenMoment = 65560
    EventComment = 65561
    EVENT_OTHER_EVENT = 65562
    DaySetup = 65563
    DayConcluded = 65564
    Config = 65565
    CalibrationEvent = 65566
    BoatDayConfig = 65567
    Ballast = 65568
    BalanceEventGood = 65569
    Racing = 65570
    Race = 65571
    SessionStart = 65572
    Upwind = 65573
    Away = 65574
    Reach = 65575
    Downwind = 65576
    Tack = 65577
    ErrorNoteAdded = 65578
End Enum
End Namespace
