' Constants of cCheckLatLonFormat_Thread that no file of the repository holds (the piece that kept them is lost).
Namespace LogFileThreadObjects
    Partial Class cCheckLatLonFormat_Thread
        Private Const cDOUBLE_SPACE As String = "  "
        Private Const cERR_CORRUPTED_LINES As String = "The log file has corrupted lines."
        Private Const cERR_GPS_POS_NOT_DETERMINED As String = "The GPS position could not be determined."
        Private Const cLOGFILE_ALREADY_PROCESSING As String = "The log file is already being processed."
        Private Const cRemoveChar_Normal As String = "0123456789.-+ NSEWnsew"
        Private Const cSINGLE_SPACE As String = " "
    End Class
End Namespace
