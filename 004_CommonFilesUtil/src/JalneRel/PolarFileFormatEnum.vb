Namespace JalneRel
    ''' <summary>
    ''' Invalid is last, so a format added before it shifts its value.
    ''' </summary>
    Public Enum PolarFileFormatEnum
        Deckman
        Csv
        Expedition
        Adrena
        SailingPerformance
        Invalid
    End Enum
End Namespace
