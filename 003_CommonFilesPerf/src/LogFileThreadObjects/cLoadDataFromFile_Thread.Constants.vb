' Constants of cLoadDataFromFile_Thread that no file of the repository holds (the piece that kept them is lost).
Namespace LogFileThreadObjects
    Partial Class cLoadDataFromFile_Thread
        Private Const DateFormatStrings2 As String = "yyyy-MM-dd HH:mm:ss"
    End Class
End Namespace
