' Identifies the format of the input data, and Other covers any remaining source.
Namespace PerformanceObjects
Public Enum DataInputTypeEnum As Integer
    Deckman = 0
    Expedition = 1
    Other = 2
End Enum
End Namespace
