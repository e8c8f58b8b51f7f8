''' <summary>
''' Extracts a block of lines from a log: after the label lines, skips a number of lines and
''' copies the next ones, with the label lines in front when asked.
''' </summary>
Public Class ExtractionWorker
    Public InputFile As String
    Public OutputFile As String
    Public LabelLines As Integer
    Public IncludeHeader As Boolean
    Public SkipLines As Integer
    Public Lines As Integer
    Public Cancel As Boolean = False
    Public LinesWritten As Integer

    Public Sub New(ByVal inputFile As String, ByVal labelLines As Integer, ByVal includeHeader As Boolean, ByVal skipLines As Integer, ByVal lines As Integer)
        Me.InputFile = inputFile
        Me.LabelLines = labelLines
        Me.IncludeHeader = includeHeader
        Me.SkipLines = skipLines
        Me.Lines = lines
        Me.OutputFile = OutputFileBeside(inputFile, "_extract")
    End Sub

    ''' <summary>Refuses a log whose data lines end before the block starts.</summary>
    Public Sub Run()
        Dim all() As String = IO.File.ReadAllLines(InputFile)
        Dim first As Integer = LabelLines + SkipLines
        If first >= all.Length Then Throw New IO.InvalidDataException("The log has no lines after line " & first & ": " & InputFile)
        LinesWritten = 0
        Using sw As New IO.StreamWriter(OutputFile, False)
            If IncludeHeader Then
                For i As Integer = 0 To Math.Min(LabelLines, all.Length) - 1
                    sw.WriteLine(all(i))
                Next
            End If
            For i As Integer = first To Math.Min(first + Lines, all.Length) - 1
                If Cancel Then Exit For
                sw.WriteLine(all(i))
                LinesWritten += 1
            Next
        End Using
    End Sub
End Class
