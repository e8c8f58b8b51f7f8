''' <summary>
''' Markers and suffixes of the date and time texts that modUtilities reads and writes.
''' </summary>
Public Module GLOBALS
    Public Const DECIMAL_SYMBOL As String = "."
    ''' <summary>Suffix of a count of minutes in a time stamp text ("30m").</summary>
    Public Const DATETIME_SECONDS As String = "m"
    ''' <summary>Suffix of a count of hours in a time stamp text ("2h").</summary>
    Public Const DATETIME_MINUTES As String = "h"
    ''' <summary>Suffix of a count of seconds in a time stamp text ("5s").</summary>
    Public Const LABEL_SECONDS As String = "s"
    Public Const TIME_ZONE_AM As String = "am"
    Public Const TIME_ZONE_PM As String = "pm"
    Public Const LOCAL_TIME_ZONE_AM As String = "AM"
    Public Const LOCAL_TIME_ZONE_PM As String = "PM"
    Public Const LOCAL_TIME_ZONE_STD_AM As String = "a.m."
    Public Const LOCAL_TIME_ZONE_STD_PM As String = "p.m."
    ''' <summary>Shown for a missing time.</summary>
    Public Const NONE As String = "-"
    Public Const NO_DATA_NUM As Integer = -9999
    ''' <summary>Date format name: an OLE Automation date number.</summary>
    Public Const DATETIME_FORMAT_EPOCH_NUM2 As String = "oadate"
    ''' <summary>Date format name: packed digits, yyyymmdd hhmmss.</summary>
    Public Const DATETIME_FORMAT_EPOCH_NUM3 As String = "yyyymmdd hhmmss"
End Module

''' <summary>
''' Characters of the number cells in polar tables, and the marker of an empty cell.
''' </summary>
Public Module CommonConstants
    Public Const astrLEGALCHARSFORNUMBERS As String = "0123456789.-+" & vbTab
    Public Const astrHEADER_STRING As String = "-"
End Module

''' <summary>
''' The date format of the crossover element files (read back with CDate).
''' </summary>
Public Module modElements
    Public Const dateFormat As String = "yyyy-MM-dd HH:mm:ss"
End Module
