' Day categories as bit values that can be OR-ed, but Invalid, DayType_Null and Coaching all equal
' 0, so they cannot be told apart.
Namespace PerformanceObjects
Public Enum DayTypeEnum As Integer
    Training = 1
    Racing = 4
    WinLee = 8
    Offshore = 16
    Other = 32
    Coastal = 64
    Invalid = 0
    DayType_Null = 0
    Coaching = 0
    Experiment = 128
    HeavyWeatherStarts = 256
    HeavyAirDay = 512
    Multi = 1024
End Enum
End Namespace
