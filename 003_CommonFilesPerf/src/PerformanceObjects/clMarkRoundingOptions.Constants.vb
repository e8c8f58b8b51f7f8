' Constants of clMarkRoundingOptions that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clMarkRoundingOptions
        Private Const skAvgTime As String = "skAvgTime"
        Private Const skMarkRoundOptions As String = "skMarkRoundOptions"
        Private Const skTimeAfterBot As String = "skTimeAfterBot"
        Private Const skTimeAfterTop As String = "skTimeAfterTop"
        Private Const skTimeBeforeBot As String = "skTimeBeforeBot"
        Private Const skTimeBeforeTop As String = "skTimeBeforeTop"
        Private Const skValue As String = "skValue"
        Private Const skVersionOptionsOptions As String = "skVersionOptionsOptions"
        Private Const skminBspTrgPctg As String = "skminBspTrgPctg"
    End Class
End Namespace
