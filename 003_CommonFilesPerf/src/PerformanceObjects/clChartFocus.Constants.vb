' Constants of clChartFocus that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clChartFocus
        Private Const ksChartFocus As String = "ChartFocus"
        Private Const ksName As String = "Name"
        Private Const ksTime1 As String = "Time1"
        Private Const ksTime2 As String = "Time2"
        Private Const ksdfTimeOnly As String = "HH:mm:ss"
    End Class
End Namespace
