' Constants of cLoadDataFromFile_Thread that no file of the repository holds (the piece that kept them is lost).
Namespace LogFileThreadObjects
    Partial Class cLoadDataFromFile_Thread
        Private Const DateFormatStrings2 As String = "DateFormatStrings2"
    End Class
End Namespace
