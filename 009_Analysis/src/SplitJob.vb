''' <summary>
''' Splits a log into a number of files of about equal length. The label lines at the top of the
''' log are repeated at the top of every file.
''' </summary>
Public Class SplitJob
    Public InputFile As String
    Public NumberOfFiles As Integer
    Public LabelLines As Integer
    Public Cancel As Boolean = False
    Public OutputFiles As New List(Of String)

    Public Event ProgressChanged(ByVal percent As Integer)

    Public Sub New(ByVal inputFile As String, ByVal numberOfFiles As Integer, ByVal labelLines As Integer)
        Me.InputFile = inputFile
        Me.NumberOfFiles = numberOfFiles
        Me.LabelLines = labelLines
    End Sub

    ''' <summary>Writes name_1.ext … name_N.ext beside the input; refuses a log with no data line.</summary>
    Public Sub Run()
        Dim lines() As String = IO.File.ReadAllLines(InputFile)
        Dim dataCount As Integer = lines.Length - LabelLines
        If dataCount <= 0 Then Throw New IO.InvalidDataException("The log holds no data lines: " & InputFile)
        If NumberOfFiles < 1 Then NumberOfFiles = 1
        If NumberOfFiles > dataCount Then NumberOfFiles = dataCount
        Dim perFile As Integer = CInt(Math.Ceiling(dataCount / NumberOfFiles))
        Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(InputFile))
        Dim name As String = IO.Path.GetFileNameWithoutExtension(InputFile)
        Dim ext As String = IO.Path.GetExtension(InputFile)
        OutputFiles.Clear()
        Dim index As Integer = LabelLines
        For part As Integer = 1 To NumberOfFiles
            If Cancel OrElse index >= lines.Length Then Exit For
            Dim outFile As String = IO.Path.Combine(folder, name & "_" & part & ext)
            Using sw As New IO.StreamWriter(outFile, False)
                For i As Integer = 0 To LabelLines - 1
                    sw.WriteLine(lines(i))
                Next
                For i As Integer = index To Math.Min(index + perFile, lines.Length) - 1
                    sw.WriteLine(lines(i))
                Next
            End Using
            index += perFile
            OutputFiles.Add(outFile)
            RaiseEvent ProgressChanged(CInt(100 * part / NumberOfFiles))
        Next
    End Sub
End Class
