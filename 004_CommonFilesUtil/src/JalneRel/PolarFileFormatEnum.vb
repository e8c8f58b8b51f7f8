' Lists the accepted polar file formats; each alias shares the integer value of the format it
' names, so an alias and its main name compare equal.
Namespace JalneRel
    Public Enum PolarFileFormatEnum
        Deckman
        Csv
        Expedition
        Adrena
        SailingPerformance
        Invalid

        ' The names the other parts use for the same formats.
        eDeckmanPolar = Deckman
        eExpedition = Expedition
        OCS = Expedition
        eAdrena = Adrena
        ePolarManager = SailingPerformance
        GB3 = SailingPerformance
        Orc = Csv
        BandG = Csv
        Enforcer = Invalid
        Unknown = Invalid
        None = Invalid
        Na = Invalid
    End Enum
End Namespace
