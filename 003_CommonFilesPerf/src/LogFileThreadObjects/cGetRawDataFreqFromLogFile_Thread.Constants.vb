' Constants of cGetRawDataFreqFromLogFile_Thread that no file of the repository holds (the piece that kept them is lost).
Namespace LogFileThreadObjects
    Partial Class cGetRawDataFreqFromLogFile_Thread
        Private Const cERR_CORRUPTED_LINES As String = "The log file has corrupted lines."
        Private Const cERR_DATETIME_POS_NOT_DETERMINED As String = "The date and time column could not be determined."
        Private Const cERR_DATE_TIME_POS_NOT_DETERMINED As String = "The date and time columns could not be determined."
        Private Const cERR_UNABLE_TO_DETECT_DATA_FREQ As String = "The data frequency could not be detected."
        Private Const cLOGFILE_ALREADY_PROCESSING As String = "The log file is already being processed."
    End Class
End Namespace
