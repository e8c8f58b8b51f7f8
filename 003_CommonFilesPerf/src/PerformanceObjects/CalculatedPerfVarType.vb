' Says how a performance variable gets its values, as sequential codes from 0 to 11, so they
' cannot be combined as bits.
Namespace PerformanceObjects
Public Enum CalculatedPerfVarType As Integer
    ReadInLog = 0
    Formula = 1
    Average = 2
    Derivative = 3
    Discretize = 4
    FromGPS = 5
    FromPolar = 6
    ManualEntry = 7
    Crossover = 8
    Aggregate = 9
    FromTable = 10
    AllPerfVars = 11
End Enum
End Namespace
