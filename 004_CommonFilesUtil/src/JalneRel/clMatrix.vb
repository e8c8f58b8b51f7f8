Namespace JalneRel
    ''' <summary>
    ''' Solves the square linear system M·x = b by Gaussian elimination with partial pivoting.
    ''' Progress is raised once per eliminated column. A singular system throws.
    ''' </summary>
    Public Class clMatrix
        ''' <summary>
        ''' Raised after each column is eliminated: for n = 3 it reports (1,3), (2,3) and (3,3).
        ''' Handlers run on the calling thread before the next column.
        ''' </summary>
        Public Event Progress(ByVal count As Integer, ByVal total As Integer)

        Public Function SolveEqu(ByVal M As Double(,), ByVal b As Double()) As Double()
            ' The size comes from b; with n = 0 an empty array is returned and no Progress event
            ' is raised.
            Dim n As Integer = b.Length
            If M.GetLength(0) <> n OrElse M.GetLength(1) <> n Then Throw New ArgumentException("The matrix must be square and match the right-hand side.")

            ' Work on copies, so the caller's arrays stay as they were.
            Dim a(n - 1, n - 1) As Double
            Dim x(n - 1) As Double
            ' The largest absolute entry makes the singularity test below relative to the matrix's
            ' own size.
            Dim scale As Double = 0.0
            For i As Integer = 0 To n - 1
                For j As Integer = 0 To n - 1
                    a(i, j) = M(i, j)
                    scale = Math.Max(scale, Math.Abs(M(i, j)))
                Next
                x(i) = b(i)
            Next

            For col As Integer = 0 To n - 1
                Dim piv As Integer = col
                For i As Integer = col + 1 To n - 1
                    ' Partial pivoting picks the row with the largest magnitude in this column.
                    If Math.Abs(a(i, col)) > Math.Abs(a(piv, col)) Then piv = i
                Next
                ' Written as Not (>), so a NaN pivot also throws, as does an all-zero matrix,
                ' where scale is 0.
                If Not (Math.Abs(a(piv, col)) > scale * 1.0E-13) Then Throw New Exception("The matrix is singular.")
                If piv <> col Then
                    For j As Integer = 0 To n - 1
                        Dim t As Double = a(col, j) : a(col, j) = a(piv, j) : a(piv, j) = t
                    Next
                    Dim tb As Double = x(col) : x(col) = x(piv) : x(piv) = tb
                End If
                For i As Integer = col + 1 To n - 1
                    Dim f As Double = a(i, col) / a(col, col)
                    ' Rows already zero in this column need no work.
                    If f = 0 Then Continue For
                    ' Columns left of col are already zero in the rows below it, so the update
                    ' starts at col.
                    For j As Integer = col To n - 1
                        a(i, j) -= f * a(col, j)
                    Next
                    x(i) -= f * x(col)
                Next
                RaiseEvent Progress(col + 1, n)
            Next

            ' Back substitution, from the last row up, on the upper-triangular result.
            For i As Integer = n - 1 To 0 Step -1
                Dim s As Double = x(i)
                For j As Integer = i + 1 To n - 1
                    s -= a(i, j) * x(j)
                Next
                x(i) = s / a(i, i)
            Next
            Return x
        End Function
    End Class
End Namespace
