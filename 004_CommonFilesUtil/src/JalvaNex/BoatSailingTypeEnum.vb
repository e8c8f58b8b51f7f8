' Classifies boats by sailing use; Unsepcified, zero, is the default.
Namespace JalvaNex
    Public Enum BoatSailingTypeEnum
        Unsepcified
        Racer
        CruiserRacer
        Cruiser
    End Enum
End Namespace
