' Constants of cCheckLatLonFormat_Thread that no file of the repository holds (the piece that kept them is lost).
Namespace LogFileThreadObjects
    Partial Class cCheckLatLonFormat_Thread
        Private Const cDOUBLE_SPACE As String = "  "
        Private Const cERR_CORRUPTED_LINES As String = "cERR_CORRUPTED_LINES"
        Private Const cERR_GPS_POS_NOT_DETERMINED As String = "cERR_GPS_POS_NOT_DETERMINED"
        Private Const cLOGFILE_ALREADY_PROCESSING As String = "cLOGFILE_ALREADY_PROCESSING"
        Private Const cRemoveChar_Normal As String = "cRemoveChar_Normal"
        Private Const cSINGLE_SPACE As String = " "
    End Class
End Namespace
