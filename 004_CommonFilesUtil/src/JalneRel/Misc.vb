' Shared numeric, array and string helpers with no shared state. The rounding helpers scale by
' powers of ten so that a negative decimal count works on tens, hundreds and so on. The sort
' overloads partition around a pivot and rebuild their result through the three-argument
' ConcatArray overloads, so a change to those overloads also changes the sort. The boat-speed
' helpers convert between speed and its component along the wind from an angle in degrees.
Namespace JalneRel
Public Module Misc
    ''' <summary>The text a manual entry holds for a missing value.</summary>
    Public Const MissingSym As String = "-"

    ''' <summary>
    ''' equivalente a MathRound della stat3dc.dll !!!
    ''' </summary>
    ''' <param name="val"></param>
    ''' <param name="decimals"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MathRound(ByVal val As Double, ByVal decimals As Integer) As Double
        Select Case decimals
            Case Is >= 0
                Return System.Math.Round(val, decimals)
            Case Else
                ' A negative count rounds to a power of ten by scaling down, rounding to an
                ' integer and scaling back. For example, 1234 with -2 gives 12.34, then 12, then
                ' 1200. Math.Round's default rounds midpoints to even, so 2.5 with 0 gives 2.
                Return MathRound(val * (10 ^ decimals), 0) * (10 ^ (-decimals))
        End Select
    End Function

    ''' <summary>
    ''' equivalente a MathFloor della stat3dc.dll
    ''' </summary>
    ''' <param name="val"></param>
    ''' <param name="decimals"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MathFloor(ByVal val As Double, ByVal decimals As Integer) As Double
        ' Truncates toward negative infinity at the given decimal place. For example, 2.347 with 2
        ' gives 234.7, then 234, then 2.34. The power-of-ten products are floating point, so
        ' results may not be exact decimals.
        Return System.Math.Floor(val * (10 ^ decimals)) * (10 ^ (-decimals))
    End Function

    ''' <summary>
    ''' equivalente a MathCeiling della stat3dc.dll
    ''' </summary>
    ''' <param name="val"></param>
    ''' <param name="decimals"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MathCeiling(ByVal val As Double, ByVal decimals As Integer) As Double
        Return System.Math.Ceiling(val * (10 ^ decimals)) * (10 ^ (-decimals))
    End Function

    ''' <summary>
    ''' For example, 7.3 with step 0.5 gives 14.6, which rounds to 15, giving 7.5. A zero or
    ''' negative step returns val unchanged.
    ''' </summary>
    Public Function RoundTo(ByVal val As Double, ByVal stepval As Double) As Double
        If stepval <= 0 Then
            Return val
        End If
        Return System.Math.Round(val / stepval, 0) * stepval
    End Function

    Public Function NumberOfDecimals(ByVal number As Double) As Integer
        ' Invariant culture guarantees a "." separator, and the optional # digits drop trailing
        ' zeros. So 2.50 formats as "2.5" and gives 1, while a whole number has no separator and
        ' gives 0.
        Dim str As String = number.ToString("0." & New String("#"c, 340), System.Globalization.CultureInfo.InvariantCulture)
        Dim idx As Integer = str.IndexOf(".")
        If idx = -1 Then
            Return 0
        End If
        Return str.Substring(idx + 1).Length
    End Function

    Public Function MathRoundClosest(ByVal val As Double, ByVal roundStep As Double) As Double
        ' Only a zero step is passed through. A negative step still yields a multiple of its size,
        ' because the sign cancels. Midpoints follow MathRound's round-to-even rule.
        If roundStep = 0 Then
            Return val
        End If
        Return MathRound(val / roundStep, 0) * roundStep
    End Function

    Public Function ConcatArray(arr1() As Double, arr2() As Double) As Double()
        Dim arrOut() As Double = Nothing
        ' A null input returns the other array itself, not a copy, and two nulls give Nothing.
        If IsNothing(arr1) Then Return arr2
        If IsNothing(arr2) Then Return arr1
        arrOut = arr1
        Dim startIdx As Integer = arrOut.Length
        ' ReDim Preserve allocates a new array, so arr1 is not altered. The new upper bound is the
        ' total length minus one: lengths 3 and 2 give bound 4. An empty arr2 has UBound -1, which
        ' leaves the size unchanged and skips the loop.
        ReDim Preserve arrOut(startIdx + UBound(arr2))
        For i As Integer = 0 To UBound(arr2)
            arrOut(startIdx + i) = arr2(i)
        Next i
        Return arrOut
    End Function

    Public Function ConcatArray(arr1() As Double, ByVal value As Double, arr2() As Double) As Double()
        Dim arrOut() As Double = Nothing
        ' The value is always placed immediately after arr1's elements, or alone when arr1 is
        ' null. arr2 then follows it, if arr2 is not null.
        If Not IsNothing(arr1) Then arrOut = arr1
        If IsNothing(arrOut) Then
            ReDim arrOut(0)
        Else
            ReDim Preserve arrOut(arrOut.Length)
        End If
        arrOut(UBound(arrOut)) = value
        If IsNothing(arr2) Then Return arrOut
        Dim startIdx As Integer = arrOut.Length
        ReDim Preserve arrOut(startIdx + UBound(arr2))
        For i As Integer = 0 To UBound(arr2)
            arrOut(startIdx + i) = arr2(i)
        Next i
        Return arrOut
    End Function

    ''' <summary>
    ''' Integer counterpart with the same null, empty and copy behaviour as the Double overload.
    ''' </summary>
    Public Function ConcatArray(arr1() As Integer, arr2() As Integer) As Integer()
        Dim arrOut() As Integer = Nothing
        If IsNothing(arr1) Then Return arr2
        If IsNothing(arr2) Then Return arr1
        arrOut = arr1
        Dim startIdx As Integer = arrOut.Length
        ReDim Preserve arrOut(startIdx + UBound(arr2))
        For i As Integer = 0 To UBound(arr2)
            arrOut(startIdx + i) = arr2(i)
        Next i
        Return arrOut
    End Function

    Public Function ConcatArray(arr1() As Integer, ByVal value As Integer, arr2() As Integer) As Integer()
        Dim arrOut() As Integer = Nothing
        If Not IsNothing(arr1) Then arrOut = arr1
        If IsNothing(arrOut) Then
            ReDim arrOut(0)
        Else
            ReDim Preserve arrOut(arrOut.Length)
        End If
        arrOut(UBound(arrOut)) = value
        If IsNothing(arr2) Then Return arrOut
        Dim startIdx As Integer = arrOut.Length
        ReDim Preserve arrOut(startIdx + UBound(arr2))
        For i As Integer = 0 To UBound(arr2)
            arrOut(startIdx + i) = arr2(i)
        Next i
        Return arrOut
    End Function

    ''' <summary>
    ''' funzione ricorsiva per riordinare un array in ordine crescente
    ''' </summary>
    ''' <param name="dblArr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReorderArray(dblArr() As Double) As Double()
        ' Null or single-element input is returned as the same reference.
        If IsNothing(dblArr) OrElse dblArr.Length <= 1 Then Return dblArr

        Dim dblPiv As Double = dblArr(0)
        Dim arrLE() As Double = Nothing
        Dim arrGR() As Double = Nothing

        For i As Integer = 1 To UBound(dblArr)
            ' Elements equal to the pivot go to the upper part, so duplicates survive. For
            ' example, {3,1,3,2} with pivot 3 gives upper {3} and lower {1,2}, which rebuild as
            ' {1,2,3,3}.
            If dblArr(i) >= dblPiv Then
                If IsNothing(arrGR) Then
                    ReDim arrGR(0)
                Else
                    ReDim Preserve arrGR(arrGR.Length)
                End If
                arrGR(UBound(arrGR)) = dblArr(i)
            Else
                If IsNothing(arrLE) Then
                    ReDim arrLE(0)
                Else
                    ReDim Preserve arrLE(arrLE.Length)
                End If
                arrLE(UBound(arrLE)) = dblArr(i)
            End If
        Next i

        ' An empty side stays Nothing, and ConcatArray accepts Nothing on either side of the
        ' pivot.
        Return ConcatArray(ReorderArray(arrLE), dblPiv, ReorderArray(arrGR))
    End Function

    ''' <summary>
    ''' riordina con funzione ricorsiva un array in ordine crescente
    ''' </summary>
    ''' <param name="intArr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReorderArray(intArr() As Integer) As Integer()
        If IsNothing(intArr) OrElse intArr.Length <= 1 Then Return intArr

        Dim intPiv As Integer = intArr(0)
        Dim arrLE() As Integer = Nothing
        Dim arrGR() As Integer = Nothing

        For i As Integer = 1 To UBound(intArr)
            If intArr(i) >= intPiv Then
                If IsNothing(arrGR) Then
                    ReDim arrGR(0)
                Else
                    ReDim Preserve arrGR(arrGR.Length)
                End If
                arrGR(UBound(arrGR)) = intArr(i)
            Else
                If IsNothing(arrLE) Then
                    ReDim arrLE(0)
                Else
                    ReDim Preserve arrLE(arrLE.Length)
                End If
                arrLE(UBound(arrLE)) = intArr(i)
            End If
        Next i

        ' Same partition and rebuild as the Double overload.
        Return ConcatArray(ReorderArray(arrLE), intPiv, ReorderArray(arrGR))
    End Function


    Public Function CalcVMG(ByVal bsp As Double, ByVal twaDeg As Double) As Double
        ' Degrees are converted to radians. For example, speed 8 at 60 degrees gives 4, and angles
        ' beyond 90 give negative values.
        CalcVMG = bsp * Math.Cos(twaDeg * Math.PI / 180)
    End Function


    Public Function CalcBSP(ByVal vmg As Double, ByVal twaDeg As Double) As Double
        ' Near 90 degrees the cosine is almost zero, so 0 is returned instead of dividing by it.
        If System.Math.Abs(Math.Cos(twaDeg * Math.PI / 180)) < 0.00000001 Then Return 0
        ' The absolute value keeps speed positive past 90 degrees. For example, vmg -4 at 120
        ' degrees divides by -0.5 and gives 8.
        CalcBSP = System.Math.Abs(vmg / Math.Cos(twaDeg * Math.PI / 180))
    End Function

    Public Function AverageStrings(ByVal values As List(Of String), ByVal sep As String, ByVal putValueNotSetInFirstPosition As Boolean) As String
        If IsNothing(values) Then Return ""
        ' A single entry is returned as is, even if it is empty; with more entries, null and empty
        ' ones are dropped.
        If values.Count = 1 Then Return values(0)
        Dim newList = New List(Of String)
        For Each item In values
            If String.IsNullOrEmpty(item) Then Continue For
            newList.Add(item)
        Next

        newList = newList.Distinct.ToList  ' remove duplicates values
        newList.Sort()

        If putValueNotSetInFirstPosition Then
            Dim valuenotsetIdx As Integer = -1
            For i As Integer = 0 To newList.Count - 1
                Dim sval = newList(i).ToLower
                sval = sval.Replace("**", "")
                sval = sval.Replace("__", "")
                ' An entry matches when, lowercased and stripped of "**" and "__", it equals
                ' "not", so "**NOT**" qualifies.
                If sval = "not" Then
                    valuenotsetIdx = i
                    Exit For
                End If
            Next
            ' Index 0 is skipped because that entry is already first.
            If valuenotsetIdx > 0 Then
                Dim val As String = newList(valuenotsetIdx)
                Dim removeOK As Boolean = newList.Remove(val)
                newList.Insert(0, val)
            End If

        End If
        ' If every entry was empty, the list is empty and the result is "".
        Return String.Join(sep, newList)
    End Function

End Module
End Namespace
