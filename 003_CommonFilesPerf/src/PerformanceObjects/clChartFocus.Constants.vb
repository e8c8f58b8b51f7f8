' Constants of clChartFocus that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clChartFocus
        Private Const ksChartFocus As String = "ksChartFocus"
        Private Const ksName As String = "ksName"
        Private Const ksTime1 As String = "ksTime1"
        Private Const ksTime2 As String = "ksTime2"
        Private Const ksdfTimeOnly As String = "HH:mm:ss"
    End Class
End Namespace
