' Classifies boat hull types; Unsepcified is zero, the value an unset field holds.
Namespace JalvaNex
    Public Enum BoatTypeEnum
        Unsepcified
        Monohull
        FastPlanningMonohull
        FoilingMonohull
        ClassicBoat
        Catamaran
        FoilingCatamaran
        Trimaran
        FoilingTrimaran

    End Enum
End Namespace
