' Sail category, where All is 0, so an unset value reads as All.
Namespace PerformanceObjects
Public Enum SailGroupEnum As Integer
    Mainsail = 1
    Headsail = 2
    Spinnaker = 3
    Unknown = 4
    All = 0
End Enum
End Namespace
