Namespace CommonFilesNI
    ''' <summary>A point of a graph in data coordinates.</summary>
    Public Class clPointXY
        Public X As Double
        Public Y As Double
    End Class
End Namespace
