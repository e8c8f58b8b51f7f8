' Constants of clTackJibe that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clTackJibe
        Private Const SEP1 As String = " - "
        Private Const SEP2 As String = " "
    End Class
End Namespace
