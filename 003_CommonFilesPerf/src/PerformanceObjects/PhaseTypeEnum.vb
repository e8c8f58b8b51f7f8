' Phase kinds as single-bit flags that can be OR-ed, so Racing plus Tacking gives 4098 and a phase
' can carry several at once.
Namespace PerformanceObjects
''' <summary>
''' Type of sailing phase. These enums can be bitwise combined. E.g. Tacking + Autopilotoff...
''' </summary>
Public Enum PhaseTypeEnum As Integer
    ''' <summary>
    ''' NotSet is 0, so an And test with a flag can never detect it, and it must be compared for
    ''' equality.
    ''' </summary>
    NotSet = 0
    Racing = 2
    SpeedTest = 4
    TechnicalTest = 8
    MultiBoatTest = 16
    CompleteRaceLeg = 32
    CompleteRace = 64
    Other = 128
    Antiphase = 256
    PortStbd = 512
    ''' <summary>
    ''' Bits 1, 1024 and 2048 are not assigned, and the manoeuvre flags start here at 4096.
    ''' </summary>
    Tacking = 4096
    Jibing = 8192
    LuffUp = 16384
    BearAway = 32768
    Acceleration = 65536
    StraightLine = 131072
    Crash = 262144
    PortToStbd = 524288
    StbdToPort = 1048576
    Prestart = 2097152
    AutopilotOn = 4194304
    PeakData = 8388608
    Experimental = 16777216
    Calibration = 33554432
    HeavyWeatherStart = 67108864
    HeavyAir = 134217728
    SeparatePhaseWithinMulti = 268435456
    JSON = 536870912
End Enum
End Namespace
