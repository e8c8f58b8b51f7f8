' Constants of clDataPoints that no file of the repository holds (the piece that kept them is lost).
Partial Class clDataPoints
    Private Const CANDIDATE_WIND_VARIABLE As String = "CANDIDATE_WIND_VARIABLE"
    Private Const CommaSep As String = ","
    Private Const ERR_CANCELLED As String = "ERR_CANCELLED"
    Private Const REMOVE_VARIABLE_FROM_PARAM_FILE As String = "REMOVE_VARIABLE_FROM_PARAM_FILE"
    Private Const TimeFormatAMPM As String = "hh:mm:ss tt"
    Private Const VARNAME_BSPPCT As String = "VARNAME_BSPPCT"
    Private Const VARNAME_DAY_NIGHT As String = "VARNAME_DAY_NIGHT"
    Private Const VARNAME_LINE_HEEL As String = "VARNAME_LINE_HEEL"
    Private Const _strBSP As String = "_strBSP"
    Private Const _strTWA As String = "_strTWA"
    Private Const _strTWD As String = "_strTWD"
    Private Const _strTWS As String = "_strTWS"
    Private Const _strVMG As String = "_strVMG"
End Class
