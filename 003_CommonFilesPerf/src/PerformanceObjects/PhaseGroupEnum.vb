' How phases are grouped, as sequential codes from 0 to 6 that do not combine.
Namespace PerformanceObjects
Public Enum PhaseGroupEnum As Integer
    SinglePhase = 0
    NormedPhase = 1
    Antiphase = 2
    OnboardPhase = 3
    LegPhase = 4
    PortStbd = 5
    MultiBoatTest = 6
End Enum
End Namespace
