' Carries the options for one import: a boat name, a UTC offset in seconds, an optional sailing
' session and one Boolean per kind of item to import, all False until set.
Namespace JalvaNex

Public Class ImportSettings

    Public BoatName As String = ""
    Public UtcOffsetSeconds As Integer = 0
    Public sailingSession As SailingSession = Nothing
    Public importDayStartStop As Boolean
    Public importSailsSup As Boolean
    Public importManualEntry As Boolean
    Public importTechnicalProblems As Boolean
    Public importRaceEvents As Boolean
    Public importOtherEvents As Boolean
    Public importPhases As Boolean
    Public importAudios As Boolean
    Public importVideos As Boolean
    Public importPhotos As Boolean

End Class

End Namespace
