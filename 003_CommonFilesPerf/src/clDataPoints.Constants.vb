' Constants of clDataPoints that no file of the repository holds (the piece that kept them is lost).
Partial Class clDataPoints
    Private Const CANDIDATE_WIND_VARIABLE As String = "TWS"
    ''' <summary>
    ''' Splits calculation formulas: the first field names a crossover group and the second sets the
    ''' Day-Night sun angle.
    ''' </summary>
    Private Const CommaSep As String = ","
    ''' <summary>
    ''' Compared with ErrMsg to end a run with False. The loops set
    ''' modPerformanceClasses.ERR_CANCELLED, so the two texts must match.
    ''' </summary>
    Private Const ERR_CANCELLED As String = "Cancelled"
    Private Const REMOVE_VARIABLE_FROM_PARAM_FILE As String = "remove the variable from the performance settings file."
    Private Const TimeFormatAMPM As String = "hh:mm:ss tt"
    Private Const VARNAME_BSPPCT As String = "BSPPct"
    Private Const VARNAME_DAY_NIGHT As String = "DayNight"
    Private Const VARNAME_LINE_HEEL As String = "LineHeel"
    Private Const _strBSP As String = "BSP"
    Private Const _strTWA As String = "TWA"
    Private Const _strTWD As String = "TWD"
    Private Const _strTWS As String = "TWS"
    Private Const _strVMG As String = "VMG"
    Private Const DateFormat As String = "yyyy-MM-dd"
    Private Const MissingSym As String = "NaN"
End Class
