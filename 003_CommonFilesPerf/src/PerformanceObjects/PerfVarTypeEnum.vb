' Data type of a performance variable, as sequential codes from 0 to 21, with the EventLogged_
' kinds grouped at 12 to 15.
Namespace PerformanceObjects
Public Enum PerfVarTypeEnum As Integer
    DateTime = 0
    DateOnly = 1
    TimeOnly = 2
    GPSPos = 3
    Scalar = 4
    Angle360 = 5
    Angle180 = 6
    Text = 7
    TrueFalse = 8
    DiscreteInt = 9
    Other = 10
    FromList = 11
    EventLogged_Slider = 12
    EventLogged_SymmetricalSlider = 13
    EventLogged_List = 14
    EventLogged_Text = 15
    DailyComment = 16
    Selection = 17
    Sequence = 18
    TechnicalProblem = 19
    ''' <summary>
    ''' Brackets let the keyword String serve as a member name.
    ''' </summary>
    [String] = 20
    NULLSTRINGTYPE = 21
End Enum
End Namespace
