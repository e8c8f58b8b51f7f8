' Constants of clMultiBoatSpeedTest that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clMultiBoatSpeedTest
        Private Const PerfVariable_STW As String = "STW"
        Private Const PerfVariable_TWD As String = "TWD"
        Private Const PerfVariable_TWS As String = "TWS"
    End Class
End Namespace
