' Sort key for phase lists, as sequential codes from 0 to 5.
Namespace PerformanceObjects
Public Enum PhasesSortByEnum As Integer
    Time = 0
    VMG_pctg = 1
    BSPpol_pctg = 2
    Tws_Twa = 3
    Twa_Tws = 4
    SailsUp = 5
End Enum
End Namespace
