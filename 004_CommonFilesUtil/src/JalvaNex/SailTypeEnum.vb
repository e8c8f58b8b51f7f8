' Lists sail kinds; Unspecified, value zero, is the default when unset.
Namespace JalvaNex
    Public Enum SailTypeEnum
        Unspecified
        Mainsail
        Headsail
        Staysail
        SymmetricalSpinnaker
        AsymmetricalGennaker

    End Enum
End Namespace
