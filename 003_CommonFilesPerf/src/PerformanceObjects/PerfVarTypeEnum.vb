Namespace PerformanceObjects
Public Enum PerfVarTypeEnum As Integer
    ''' <summary>
    ''' DateTime is 0, so an unset variable type reads as DateTime.
    ''' </summary>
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
End Enum
End Namespace
