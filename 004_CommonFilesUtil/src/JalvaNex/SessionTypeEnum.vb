' Lists session kinds; Unspecified is zero, the default when unset.
Namespace JalvaNex
    Public Enum SessionTypeEnum
        Unspecified
        Racing
        WinwardLeeward
        Coastal
        Offshore
        Training
        Other
    End Enum
End Namespace
