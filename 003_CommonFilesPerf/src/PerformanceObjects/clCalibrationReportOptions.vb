' Collects the settings for a calibration report as public fields with defaults, so a caller only
' sets what it changes. Each report kind pairs an on/off flag with its event collection and a list
' of extra variable names.
Imports CommonFilesPerf.PerformanceObjects.clMarkRoundings
Imports CommonFilesPerf.PerformanceObjects.clTackJibes
Imports CommonFilesPerf.PerformanceObjects.clSailChanges
Imports CommonFilesUtil

Namespace PerformanceObjects
    Public Class clCalibrationReportOptions
        Public title As String = ""
        ''' <summary>
        ''' Each report's collection starts as Nothing and is assigned separately from its
        ''' Has…Report flag.
        ''' </summary>
        Public PHs As clPhases = Nothing
        Public HasSpeedoReport As Boolean = False
        Public ExtraBSPCalibVars As New List(Of String)
        Public HasTackJibeReport As Boolean = False
        Public TJs As clTackJibes = Nothing
        Public ExtraTJCalibVars As New List(Of String)
        Public MHUOffsetVar As String = ""
        Public MHUOffsetIncreasesAWA As Boolean = False
        Public HasMarkRoundingReport As Boolean = False
        Public MRs As clMarkRoundings = Nothing
        Public ExtraMRCalibVars As New List(Of String)
        Public HasSailChangeReport As Boolean = False
        Public SCs As clSailChanges = Nothing
        Public ExtraSCCalibVars As New List(Of String)
        ''' <summary>
        ''' Both upwash-table filters default to True.
        ''' </summary>
        Public IgnoreSameUpwashTableBeforeAfter As Boolean = True
        Public IgnoreUnassignedUpwashTable As Boolean = True
        Public BoatDay As New clBoatDay
        Public ShowRaceLeg As Boolean = True
        Public dcPerfVar As New Dictionary(Of String, clPerfVariable)
        Public dcSailsUpToColour As New Dictionary(Of String, Color)
        ''' <summary>
        ''' Unlike the dictionaries above, this is not created here, so it stays Nothing until a
        ''' caller assigns it.
        ''' </summary>
        Public dcRaceLegToColour As ColourSchemeFromList
    End Class
End Namespace
