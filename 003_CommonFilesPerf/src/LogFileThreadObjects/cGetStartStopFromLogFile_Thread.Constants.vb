' Constants of cGetStartStopFromLogFile_Thread that no file of the repository holds (the piece that kept them is lost).
Namespace LogFileThreadObjects
    Partial Class cGetStartStopFromLogFile_Thread
        Private Const COMMON_DATETIME_FORMAT As String = "yyyy-MM-dd HH:mm:ss"
    End Class
End Namespace
