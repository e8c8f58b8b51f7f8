' Constants of cGetRawDataFreqFromLogFile_Thread that no file of the repository holds (the piece that kept them is lost).
Namespace LogFileThreadObjects
    Partial Class cGetRawDataFreqFromLogFile_Thread
        Private Const cERR_CORRUPTED_LINES As String = "cERR_CORRUPTED_LINES"
        Private Const cERR_DATETIME_POS_NOT_DETERMINED As String = "cERR_DATETIME_POS_NOT_DETERMINED"
        Private Const cERR_DATE_TIME_POS_NOT_DETERMINED As String = "cERR_DATE_TIME_POS_NOT_DETERMINED"
        Private Const cERR_UNABLE_TO_DETECT_DATA_FREQ As String = "cERR_UNABLE_TO_DETECT_DATA_FREQ"
        Private Const cLOGFILE_ALREADY_PROCESSING As String = "cLOGFILE_ALREADY_PROCESSING"
    End Class
End Namespace
