''' <summary>
''' Concatenates logs into one file. Blind: the lines are appended as they are. Smart: the
''' columns of each following log are put in the order of the first log's labels, by label, and
''' a label the following log lacks gives an empty cell. With SkipLabelLine the label line of
''' each following log is left out.
''' </summary>
Public Class ConcatWorker
    Public InputFiles As List(Of String)
    Public OutputFile As String
    Public SkipLabelLine As Boolean
    Public Smart As Boolean
    Public Cancel As Boolean = False

    Public Event ProgressChanged(ByVal percent As Integer)

    Public Sub New(ByVal inputFiles As List(Of String), ByVal outputFile As String, ByVal skipLabelLine As Boolean, ByVal smart As Boolean)
        Me.InputFiles = inputFiles
        Me.OutputFile = outputFile
        Me.SkipLabelLine = skipLabelLine
        Me.Smart = smart
    End Sub

    Public Sub Run()
        If InputFiles.Count = 0 Then Throw New IO.InvalidDataException("No log to concatenate.")
        Dim labels() As String = Nothing
        Dim sep As Char = ","c
        Using sw As New IO.StreamWriter(OutputFile, False)
            For f As Integer = 0 To InputFiles.Count - 1
                If Cancel Then Exit For
                Dim lines() As String = IO.File.ReadAllLines(InputFiles(f))
                If lines.Length = 0 Then Continue For
                If f = 0 Then
                    sep = CleanerRunner.DetectSeparator(lines(0))
                    labels = lines(0).Split(sep)
                    For Each l As String In lines
                        sw.WriteLine(l)
                    Next
                Else
                    Dim start As Integer = If(SkipLabelLine, 1, 0)
                    Dim map() As Integer = Nothing
                    If Smart Then
                        Dim own As New List(Of String)(lines(0).Split(CleanerRunner.DetectSeparator(lines(0))))
                        ReDim map(labels.Length - 1)
                        For c As Integer = 0 To labels.Length - 1
                            map(c) = own.IndexOf(labels(c))
                        Next
                        start = 1
                    End If
                    For i As Integer = start To lines.Length - 1
                        If map Is Nothing Then
                            sw.WriteLine(lines(i))
                        Else
                            Dim cells() As String = lines(i).Split(CleanerRunner.DetectSeparator(lines(0)))
                            Dim outCells(map.Length - 1) As String
                            For c As Integer = 0 To map.Length - 1
                                outCells(c) = If(map(c) >= 0 AndAlso map(c) < cells.Length, cells(map(c)), "")
                            Next
                            sw.WriteLine(String.Join(sep, outCells))
                        End If
                    Next
                End If
                RaiseEvent ProgressChanged(CInt(100 * (f + 1) / InputFiles.Count))
            Next
        End Using
    End Sub
End Class
