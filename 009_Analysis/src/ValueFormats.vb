Public Module ValueFormats

'REM what do I need for time
'  option, time range etc

  Public Enum DisplayMode As Integer
    ''' <summary>
    ''' Stored as Integer and counted up from 0, so Angle180 is 1 and ExpTime is 4.
    ''' </summary>
    Number = 0 ' or space
    Angle180
    Angle360
    Text
    ExpTime
  End Enum
  Public Const TimestampFormat As String = "yyyy-MM-dd HH:mm:ss"
  Public Enum Priority As Integer
    Low
    Medium
    High
    ' Order of day and month in a timestamp (WindSourceControl)
    Auto
    DayMonthYear
    MonthDayYear
  End Enum
  Public Const DefaultId As Long = 0L
  ''' <summary>
  ''' Holds 64 characters: 26 upper case, 26 lower case, 10 digits, then _ and %.
  ''' </summary>
  Public Const Alphabet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_%"
  ''' <summary>
  ''' A time-only literal takes the default date, so this equals Date.MinValue.
  ''' </summary>
  Public Const MinDate As Date = #12:00:00 AM#
  Public Const DefaultDate As Date = #1/1/2050 11:59:59 PM#

  ''' <summary>Value rounded to the nearest integer.</summary>
  Public Function RoundToInt(ByVal value As Double) As Integer
    Return CInt(Math.Round(value))
  End Function

  ''' <summary>Whole seconds split into days, hours, minutes and seconds.</summary>
  Public Function SplitSeconds(ByVal seconds As Integer) As Integer()
    Return New Integer() {seconds \ 86400, (seconds Mod 86400) \ 3600, (seconds Mod 3600) \ 60, seconds Mod 60}
  End Function

  Public Function SplitFlooredSeconds(ByVal seconds As Double) As Integer()
    Return SplitSeconds(CInt(Math.Floor(seconds)))
  End Function

End Module
