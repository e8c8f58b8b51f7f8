' Maps true wind speed (TWS) and true wind angle (TWA) to a sail name, using a grid read from a
' delimited text file. ReadTextFile fills the TWS and TWA axis values first and then the strSails
' grid, indexed as (TWS index, TWA index). GetSailAt and GetAllSails work only once all three
' arrays are set, and they return Nothing or "" until then or after Reset. ReadFileSettings reads
' only the file's layout into the caller's variables and leaves this object unchanged.
Imports CommonFilesUtil.modUtilities

Namespace PerformanceObjects
    Public Class clCrossover

        Private dblTWSValues() As Double, dblTWAValues() As Double, strSails(,) As String
        Public VariableName As String = ""

        ''' <summary>
        ''' Gathers each distinct non-empty sail in the grid and sorts it alphabetically, so a sail
        ''' that fills many cells appears once.
        ''' </summary>
        Public Function GetAllSails() As String()
            If IsNothing(dblTWSValues) OrElse IsNothing(dblTWAValues) OrElse IsNothing(strSails) Then Return Nothing
            Dim lstSails As New List(Of String)
            For i As Integer = 0 To UBound(dblTWSValues)
                For j As Integer = 0 To UBound(dblTWAValues)
                    If Not String.IsNullOrEmpty(strSails(i, j)) Then
                        If Not lstSails.Contains(strSails(i, j)) Then lstSails.Add(strSails(i, j))
                    End If
                Next
            Next
            lstSails.Sort()
            Return lstSails.ToArray
        End Function

        Public Function GetSailAt(ByVal dblTWS As Double, ByVal dblTWA As Double) As String
            If IsNothing(dblTWSValues) OrElse IsNothing(dblTWAValues) OrElse IsNothing(strSails) Then Return ""
            ' Bin bounds are rebuilt from the axis values on every call. GetBin_index then places
            ' the requested TWS and TWA into a row index and a column index of the grid.
            Dim dblTWS_BIN() As Double = GetTWSBinBounds(dblTWSValues), dblTWA_BIN() As Double = GetTWABinBounds(dblTWAValues)
            Dim indTWS As Integer = CommonFilesUtil.modUtilities.GetBin_index(dblTWS, dblTWSValues, dblTWS_BIN), indTWA As Integer = CommonFilesUtil.modUtilities.GetBin_index(dblTWA, dblTWAValues, dblTWA_BIN)
            Return strSails(indTWS, indTWA)
        End Function

        Public Sub Reset()
            dblTWSValues = Nothing : strSails = Nothing : dblTWAValues = Nothing
        End Sub

        Private Function ReadNonEmptyLine(ByVal filenum As Int32) As String
            Dim strTemp As String = ""
            ' Skips blank lines until it finds text or reaches end of file. If the file holds only
            ' blank lines it returns "", and on a read error it returns Nothing.
            Do While strTemp = "" And Not EOF(filenum)
                Try
                    strTemp = LineInput(filenum)
                Catch ex As Exception
                    Return Nothing
                End Try
            Loop
            Return strTemp
        End Function

        Public Function ReadFileSettings(ByVal FilePath As String, ByVal FieldSeparator As String, ByRef dblTWS_BIN() As Double, ByRef dblTWA_BIN() As Double, ByRef bFirstRowIsTWA As Boolean, ByRef bTWS_Asc As Boolean, ByRef bTWA_Asc As Boolean, ByRef Err As String) As Boolean
            Return CommonFilesUtil.modUtilities.ReadTxtFile_GetSettings(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
        End Function

        Public Function ReadTextFile(ByVal FilePath As String, ByVal FieldSeparator As String, ByRef Err As String) As Boolean
            Err = ""
            Dim bFirstRowIsTWA As Boolean, bTWS_Asc As Boolean, bTWA_Asc As Boolean
            ' Passes the class's own axis arrays by reference, so a successful settings read
            ' stores the TWS and TWA values directly in this object.
            If Not CommonFilesUtil.modUtilities.ReadTxtFile_GetSettings(FilePath, FieldSeparator, dblTWSValues, dblTWAValues, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err) Then Return False
            strSails = Nothing
            strSails = CommonFilesUtil.modUtilities.ReadTxtFile_BinFile(FilePath, FieldSeparator, dblTWSValues, dblTWAValues, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
            ' Counts as success only when no error text came back and a grid was actually built.
            If Err <> "" OrElse IsNothing(strSails) Then
                Return False
            Else
                Return True
            End If
        End Function

    End Class
End Namespace
