Namespace CrossoverChartUC
Friend Class SharedState
#Region "Constructors, Singleton Handlers, Statics"
    Private Shared ReadOnly fLock As Object

    ' start these at the extremes so the first time maxmin is calculated, they will be done correctly
    Private Shared ReadOnly fPlot_Width As Integer = System.Int32.MaxValue
    ''' <summary>
    ''' Both are ReadOnly, so they keep these extreme start values.
    ''' </summary>
    Private Shared ReadOnly fPlot_Height As Integer = System.Int32.MinValue

    Private Shared ReadOnly fCopyBits As System.IO.MemoryStream = Nothing
    Private Shared ReadOnly fCopyBitsTimes As System.IO.MemoryStream = Nothing
    Private Shared ReadOnly fTabChar As Byte

    Shared Sub New()
        ' Both streams start empty at capacity 0 and grow as data is written.
        fCopyBits = New System.IO.MemoryStream(0)
        fCopyBitsTimes = New System.IO.MemoryStream(0)
        fLock = New Object
    End Sub
#End Region

End Class
End Namespace
