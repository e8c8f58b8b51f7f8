Namespace JalneRel
Public Module Arrays ' Risk of conflict with another Arrays class
    Public Function ArrayMin(ByVal v() As Double) As Double
        ' Nothing gives 0, not an exception. An empty array reaches Enumerable.Min, which throws
        ' InvalidOperationException.
        If IsNothing(v) Then Return 0
        If v.Length = 1 Then Return v(0)
        Return v.Min
    End Function

    Public Function ArrayMax(ByVal v() As Double) As Double
        If IsNothing(v) Then Return 0
        If v.Length = 1 Then Return v(0)
        Return v.Max
    End Function

    Public Function WeighedAvg(ByVal v1 As Double, ByVal weight1 As Double, ByVal v2 As Double, ByVal weight2 As Double) As Double
        ' Weights summing to 0 give NaN or Infinity, not an exception.
        Return (v1 * weight1 + v2 * weight2) / (weight1 + weight2)
    End Function

    ''' <summary>
    ''' This method performs a dichotomy search of the closest index for a given value
    ''' It supposes the array has ALREADY been sorted in ascending order.
    ''' </summary>
    ''' <param name="arr"></param>
    ''' <param name="value"></param>
    ''' <param name="bClosestAfter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DateArrayFindClosestIndex(ByVal arr() As Date, ByVal value As Date, ByVal bClosestAfter As Boolean) As Integer
        ' Returns -1 when no index exists on the requested side of value. An empty array throws at
        ' arr(0).
        If IsNothing(arr) Then Return -1
        If value = arr(0) Then Return 0
        If value = arr(UBound(arr)) Then Return UBound(arr)
        If value >= arr(UBound(arr)) Then
            Return If(bClosestAfter, -1, UBound(arr))
        End If
        If value <= arr(0) Then
            Return If(bClosestAfter, 0, -1)
        End If

        'dichotomy search
        Dim s, e, i As Integer
        s = 0
        e = UBound(arr)
        ' Assigning a Double to an Integer rounds half to even, e.g. 2.5 to 2 and 3.5 to 4. With e
        ' - s > 1 the result still falls strictly between s and e.
        i = (e + s) / 2

        ' Invariant: arr(s) < value < arr(e), since equal values return at once.
        Do While e - s > 1
            i = (e + s) / 2
            If arr(i) = value Then Return i
            If value < arr(i) Then
                e = i
            Else
                s = i
            End If
        Loop
        ' With that bracket and e = s + 1, the after-search returns e and the before-search
        ' returns s.
        If bClosestAfter Then
            If value >= arr(e) Or value > arr(i) Then Return e
            If value = arr(i) Or value > arr(s) Then Return i
            Return s
        Else
            If value <= arr(s) Or value < arr(i) Then Return s
            If value = arr(i) Or value < arr(e) Then Return i
            Return e
        End If
    End Function

    Public Function GetTopPctgValue(ByVal X() As Double, ByVal TopPctg As Double) As Double
        'returns the lower value for the group of "TopPctg to 100-TopPctg"
        If IsNothing(X) Then Return 0
        ' With 10 values and 10 percent, pos is 1 and the value at index 8 of the reordered copy
        ' is returned. TopPctg must stay below 100, where the index would be -1.
        Dim pos As Integer = Math.Floor(X.Length * TopPctg / 100) 'position of the limit in the reordered list
        Dim Y() As Double = Misc.ReorderArray(X)
        Return Y(X.Length - pos - 1)
    End Function


    Public Function GetBotPctgValue(ByVal X() As Double, ByVal BotPctg As Double) As Double
        'returns the max value for the group "0 to BotPctg"
        If IsNothing(X) Then Return 0
        ' BotPctg must stay below 100; at 100, pos equals the length and indexes past the end.
        Dim pos As Integer = Math.Floor(X.Length * BotPctg / 100) 'position of the limit in the reordered list
        Dim Y() As Double = Misc.ReorderArray(X)
        Return Y(pos)
    End Function


    ''' <summary>
    ''' swaps parameters or contents of parameters (just for readability)
    ''' </summary>
    ''' <param name="v1"></param>
    ''' <param name="v2"></param>
    ''' <remarks></remarks>
    Public Sub SwapXY(ByRef v1 As Double, ByRef v2 As Double)
        Dim t As Double = v1
        v1 = v2
        v2 = t
    End Sub

    Public Sub SwapXY(ByRef v1() As Double, ByRef v2() As Double)
        Dim t() As Double = v1
        v1 = v2
        v2 = t
    End Sub

    Public Sub SwapXY(ByRef pt As PointF)
        'swaps the X and Y of a point/pointarray
        Dim t, u As Double
        t = pt.X
        u = pt.Y
        pt = New PointF(u, t)
    End Sub

    Public Sub SwapXY(ByRef pt() As PointF)
        'swaps the X and Y of a point/pointarray
        If IsNothing(pt) Then Return
        Dim t, u As Double
        For i As Integer = 0 To UBound(pt)
            t = pt(i).X
            u = pt(i).Y
            pt(i) = New PointF(u, t)
        Next i
    End Sub


    Public Sub SwapXY(ByRef v1 As Date, ByRef v2 As Date)
        Dim t As Date = v1
        v1 = v2
        v2 = t
    End Sub

    ' This method has been optimized for mass usage in GPU.vb
    ' do not modify without reporting the modifications on the GPU.vb version!
    Public Sub DownSampleArrays(ByVal numPoints As Integer, ByRef x() As Double, ByRef y() As Double)
        'reduces to numpoints in x and y, sampled regularly

        If IsNothing(x) Then Exit Sub
        If IsNothing(y) Then Exit Sub
        If UBound(x) <> UBound(y) Then Exit Sub
        ' The arrays are left as they are unless both exist, have equal length, hold at least 3
        ' points, and 2 <= numPoints < length.
        If UBound(x) <= 1 Then Exit Sub
        If numPoints <= 1 Then Exit Sub
        If numPoints >= x.Length Then Exit Sub
        Try
            'index array, from 0 to 10
            Dim idx(UBound(x)) As Double
            For i As Integer = 0 To UBound(x)
                idx(i) = 10.0F * i / UBound(x)
            Next i
            'creates interpolations
            Dim interpx As New clLinearInterpolation, interpy As New clLinearInterpolation
            ' ReSharper disable once UnusedVariable
            Dim bOkX As Boolean = interpx.XYData(idx, x, False, False)
            ' ReSharper disable once UnusedVariable
            Dim bOkY As Boolean = interpy.XYData(idx, y, False, False)
            Dim tmpx As New List(Of Double), tmpy As New List(Of Double)
            For i As Integer = 0 To numPoints - 1
                ' Input and output positions share the 0..10 scale. With 5 inputs and numPoints 3,
                ' q = 0, 5, 10 falls on input indices 0, 2 and 4.
                Dim q As Double = 10.0F * i / (numPoints - 1)
                tmpx.Add(interpx.Eval(q))
                tmpy.Add(interpy.Eval(q))
            Next i
            ' x and y are replaced only after both lists are complete, so an exception swallowed
            ' below leaves the caller's arrays unchanged.
            x = tmpx.ToArray()
            y = tmpy.ToArray()
        Catch ex As Exception
        End Try
    End Sub

End Module
End Namespace
