' Constants of clAudioVideo that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clAudioVideo
        Private Const DateFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
    End Class
End Namespace
