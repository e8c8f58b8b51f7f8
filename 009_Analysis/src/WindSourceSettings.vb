''' <summary>
''' The wind a clean-up adds to a log, as set in WindSourceControl: none, a constant TWS/TWD, a
''' GRIB file or a separate wind log, and the labels of the output columns.
''' </summary>
Public Class WindSourceSettings
    Public Enum WindSourceKind
        None
        Constant
        GRIB
        Log
    End Enum

    Public Kind As WindSourceKind = WindSourceKind.None

    Public ConstantTws As Double
    Public ConstantTwd As Double

    Public GribFile As String = ""
    ''' <summary>Seconds added to the log time before the GRIB look-up.</summary>
    Public GribTimeShift As Integer
    ''' <summary>Fraction added to the GRIB TWS (0.15 is +15 %).</summary>
    Public GribTwsCorrection As Double
    ''' <summary>Degrees added to the GRIB TWD.</summary>
    Public GribTwdCorrection As Double
    Public GribNullOutOfBounds As Boolean

    Public LogFile As String = ""
    Public LogSharedDateTime As Boolean = True
    Public LogDateTimeLabel As String = ""
    Public LogDateLabel As String = ""
    Public LogTimeLabel As String = ""
    Public LogTwsLabel As String = ""
    Public LogTwdLabel As String = ""
    ''' <summary>Seconds added to the wind log's times.</summary>
    Public LogTimeShift As Integer
    Public LogTimestampOrder As ValueFormats.Priority = ValueFormats.Priority.Auto

    Public OutputTwsLabel As String = "TWS"
    Public OutputTwdLabel As String = "TWD"
    Public IncludeTwa As Boolean
    Public OutputTwaLabel As String = "TWA"
    Public HeadingVariable As String = ""
End Class
