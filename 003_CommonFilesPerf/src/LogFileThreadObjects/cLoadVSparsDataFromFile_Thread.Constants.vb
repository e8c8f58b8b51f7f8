' Constants of cLoadVSparsDataFromFile_Thread that no file of the repository holds (the piece that kept them is lost).
Namespace LogFileThreadObjects
    Partial Class cLoadVSparsDataFromFile_Thread
        ''' <summary>Field separator of the VSpars log lines.</summary>
        Private Const sDLMTR As String = ","
    End Class
End Namespace
