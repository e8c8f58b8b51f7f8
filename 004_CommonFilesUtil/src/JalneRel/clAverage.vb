Namespace JalneRel
    ''' <summary>
    ''' Collects values and gives their average, extremes and spread. Angles (vt180, vt360) are
    ''' averaged as unit vectors, so 350 and 10 average to 0. NaN values are kept in the list but
    ''' left out of every statistic; NumPoints counts all values added.
    ''' </summary>
    Public Class clAverage
        ''' <summary>
        ''' Holds every value added, NaN included, in insertion order; each statistic filters it
        ''' afresh, so nothing is cached between calls.
        ''' </summary>
        Protected _values As New List(Of Double)
        Protected _VariableType As VariableTypeEnum

        Public Sub New(VariableType As VariableTypeEnum)
            _VariableType = VariableType
        End Sub

        Public Sub New()
            Me.New(VariableTypeEnum.vtScalar)
        End Sub

        Public ReadOnly Property VariableType As VariableTypeEnum
            Get
                Return _VariableType
            End Get
        End Property

        Public ReadOnly Property NumPoints As Integer
            Get
                Return _values.Count
            End Get
        End Property

        Public Sub AddValue(newValue As Double)
            _values.Add(newValue)
        End Sub

        Public Sub AddValues(Values() As Double)
            ' A null array is ignored, but NaN entries in a real array are stored like any other
            ' value.
            If IsNothing(Values) Then Exit Sub
            _values.AddRange(Values)
        End Sub

        Public Sub Reset()
            ' Replaces the list instead of clearing it; the variable type stays as it was.
            _values = New List(Of Double)
        End Sub

        Private Function ValidValues() As List(Of Double)
            Return _values.Where(Function(v) Not Double.IsNaN(v)).ToList
        End Function

        Public Function GetAverage() As Double
            Dim vals = ValidValues()
            If vals.Count = 0 Then Return Double.NaN
            ' Scalars take the arithmetic mean; the rest of the method treats values as degrees.
            If _VariableType = VariableTypeEnum.vtScalar Then Return vals.Average

            Dim avgSin As Double = 0.0
            Dim avgCos As Double = 0.0
            For Each v In vals
                avgSin += Math.Sin(DegToRad(v))
                avgCos += Math.Cos(DegToRad(v))
            Next
            ' Atan2 can use the sums directly, since dividing both by the count would not change
            ' their ratio. For 350 and 10 the sines cancel to 0 and the cosines sum to about 1.97,
            ' giving 0 degrees; when both sums are zero, as for 0 and 180, Atan2 gives 0.
            Dim avg As Double = RadToDeg(Math.Atan2(avgSin, avgCos))
            If _VariableType = VariableTypeEnum.vt180 Then Return Angle180(avg)
            Return Angle360(avg)
        End Function

        Public Function GetMin() As Double
            Dim vals = ValidValues()
            If vals.Count = 0 Then Return Double.NaN
            Return vals.Min
        End Function

        Public Function GetMax() As Double
            Dim vals = ValidValues()
            If vals.Count = 0 Then Return Double.NaN
            Return vals.Max
        End Function

        Public Function GetMinAbs() As Double
            Dim vals = ValidValues()
            If vals.Count = 0 Then Return Double.NaN
            ' Returns the smallest magnitude, not the signed value it came from: for -3 and 5 it
            ' gives 3.
            Return vals.Min(Function(v) Math.Abs(v))
        End Function

        Public Function GetMaxAbs() As Double
            Dim vals = ValidValues()
            If vals.Count = 0 Then Return Double.NaN
            Return vals.Max(Function(v) Math.Abs(v))
        End Function

        ''' <summary>
        ''' Sample standard deviation about GetAverage; for angles the deviations are the shortest
        ''' turns from the average. NaN with fewer than two values.
        ''' </summary>
        Public Function GetStandardDeviation() As Double
            Dim vals = ValidValues()
            ' Requiring two values keeps the divisor, count minus one, above zero.
            If vals.Count < 2 Then Return Double.NaN
            ' For angles the deviations are measured from the vector mean, not from an arithmetic
            ' mean of the raw numbers.
            Dim avg As Double = GetAverage()
            Dim sumSq As Double = 0.0
            For Each v In vals
                Dim d As Double = v - avg
                If _VariableType <> VariableTypeEnum.vtScalar Then d = Angle180(d)
                sumSq += d * d
            Next
            Return Math.Sqrt(sumSq / (vals.Count - 1))
        End Function
    End Class
End Namespace
