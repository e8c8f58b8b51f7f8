''' <summary>
''' Defines a two-component double vector whose IsEmpty property both tests for an undefined point
''' and marks one, using NaN as the marker.
''' </summary>
Public Module VectorOps
    Public Structure Vector2
        Public X As Double
        Public Y As Double

        Public Sub New(xValue As Double, yValue As Double)
            X = xValue
            Y = yValue
        End Sub

        ' shorthand for testing if point is undefined
        Public Property IsEmpty() As Boolean
            Get
                ' A genuine point at the origin also reads as empty.
                Return (X = 0 And Y = 0) OrElse
                       Double.IsNaN(X) OrElse
                       Double.IsNaN(Y)
            End Get
            Set
                ' Assigning False leaves the coordinates unchanged.
                If Value = True Then
                    X = Double.NaN
                    Y = Double.NaN
                End If
            End Set
        End Property
    End Structure

End Module
