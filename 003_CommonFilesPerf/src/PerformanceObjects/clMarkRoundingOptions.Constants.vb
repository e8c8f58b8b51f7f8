' Constants of clMarkRoundingOptions that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clMarkRoundingOptions
        Private Const skAvgTime As String = "AvgTime"
        Private Const skMarkRoundOptions As String = "MarkRoundingOptions"
        Private Const skTimeAfterBot As String = "TimeAfterBot"
        Private Const skTimeAfterTop As String = "TimeAfterTop"
        Private Const skTimeBeforeBot As String = "TimeBeforeBot"
        Private Const skTimeBeforeTop As String = "TimeBeforeTop"
        Private Const skValue As String = "Value"
        Private Const skVersionOptionsOptions As String = "Version"
        Private Const skminBspTrgPctg As String = "MinBspTrgPctg"
    End Class
End Namespace
