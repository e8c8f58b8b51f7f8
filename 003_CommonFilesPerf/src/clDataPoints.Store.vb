' The members of a point (DataPoint, declared in clDataPoints.FromPhases.vb) that the other pieces of clDataPoints
' use and that DataPoint lacks.
Partial Public Class clDataPoints
    Partial Private Class DataPoint
        Public idBoatDay As Integer = -1
        Public Rotation As Double = Double.NaN
        Public SailsUpId As Integer = -1

        ''' <summary>
        ''' A copy of the point with its own values.
        ''' </summary>
        Public Function Copy() As DataPoint
            Dim c As DataPoint = DirectCast(Me.MemberwiseClone, DataPoint)
            If Not IsNothing(_data) Then c._data = DirectCast(_data.Clone, Double())
            Return c
        End Function

        ''' <summary>
        ''' Grows the values so that index iVar exists; new values are NaN.
        ''' </summary>
        Public Sub EnsureVariableIndex(ByVal iVar As Integer)
            Dim n As Integer = 0
            If Not IsNothing(_data) Then n = _data.Length
            If iVar < n Then Exit Sub
            ReDim Preserve _data(iVar)
            For k = n To iVar
                _data(k) = Double.NaN
            Next
        End Sub

        ''' <summary>
        ''' Drops the values.
        ''' </summary>
        Public Sub Reset()
            _data = Nothing
        End Sub
    End Class
End Class
