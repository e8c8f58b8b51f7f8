''' <summary>
''' Merges logs side by side: rows that share the values of the leading columns all logs have in
''' common (their time, e.g. Date and Time) become one row holding the columns of every log. A
''' label found in several logs is kept once; a later log fills only the cells left empty.
''' </summary>
Public Class MergeProcessor
    Public InputFiles As New List(Of String)
    Public OutputFile As String = ""
    Public RowsWritten As Integer

    ''' <summary>Asks for the logs and the output file, merges, and tells the result.</summary>
    Public Sub Start(ByVal owner As IWin32Window)
        Using ofd As New OpenFileDialog, sfd As New SaveFileDialog
            ofd.Multiselect = True
            ofd.Title = "Logs to merge"
            If ofd.ShowDialog(owner) <> DialogResult.OK Then Return
            sfd.FileName = IO.Path.GetFileNameWithoutExtension(ofd.FileNames(0)) & "_merged" & IO.Path.GetExtension(ofd.FileNames(0))
            If sfd.ShowDialog(owner) <> DialogResult.OK Then Return
            InputFiles = New List(Of String)(ofd.FileNames)
            OutputFile = sfd.FileName
        End Using
        Try
            Run()
            MessageBox.Show(owner, RowsWritten & " rows written to " & OutputFile)
        Catch ex As Exception
            MessageBox.Show(owner, ex.Message)
        End Try
    End Sub

    Public Sub Run()
        If InputFiles.Count = 0 Then Throw New IO.InvalidDataException("No log to merge.")
        Dim logs As New List(Of String())
        Dim seps As New List(Of Char)
        For Each f As String In InputFiles
            Dim lines() As String = IO.File.ReadAllLines(f)
            If lines.Length = 0 Then Throw New IO.InvalidDataException("The log is empty: " & f)
            logs.Add(lines)
            seps.Add(CleanerRunner.DetectSeparator(lines(0)))
        Next
        Dim labelSets As New List(Of String())
        For i As Integer = 0 To logs.Count - 1
            labelSets.Add(logs(i)(0).Split(seps(i)).Select(Function(x) x.Trim).ToArray)
        Next
        ' key: the leading labels every log shares
        Dim keyCount As Integer = 0
        Do While labelSets.All(Function(l) l.Length > keyCount AndAlso l(keyCount) = labelSets(0)(keyCount))
            keyCount += 1
        Loop
        If keyCount = 0 Then Throw New IO.InvalidDataException("The logs share no leading time column.")

        Dim outLabels As New List(Of String)(labelSets(0).Take(keyCount))
        For Each l() As String In labelSets
            For Each x As String In l.Skip(keyCount)
                If Not outLabels.Contains(x) Then outLabels.Add(x)
            Next
        Next
        Dim rows As New Dictionary(Of String, String())
        Dim order As New List(Of String)
        For i As Integer = 0 To logs.Count - 1
            For r As Integer = 1 To logs(i).Length - 1
                If logs(i)(r).Trim = "" Then Continue For
                Dim cells() As String = logs(i)(r).Split(seps(i))
                Dim key As String = String.Join(seps(0), cells.Take(keyCount))
                If Not rows.ContainsKey(key) Then
                    Dim n(outLabels.Count - 1) As String
                    For k As Integer = 0 To keyCount - 1
                        n(k) = cells(k)
                    Next
                    rows(key) = n
                    order.Add(key)
                End If
                Dim row() As String = rows(key)
                For c As Integer = keyCount To Math.Min(cells.Length, labelSets(i).Length) - 1
                    Dim o As Integer = outLabels.IndexOf(labelSets(i)(c))
                    If String.IsNullOrEmpty(row(o)) Then row(o) = cells(c)
                Next
            Next
        Next
        ' rows in time order where every key reads as a time
        Dim times As New Dictionary(Of String, Date)
        For Each k As String In order
            Dim cells() As String = rows(k)
            times(k) = CleanerRunner.ParseTime(cells(0), If(keyCount > 1, cells(1), ""))
        Next
        If times.Values.All(Function(t) t <> Date.MinValue) Then order = order.OrderBy(Function(k) times(k)).ToList
        Using sw As New IO.StreamWriter(OutputFile, False)
            sw.WriteLine(String.Join(seps(0), outLabels))
            For Each k As String In order
                sw.WriteLine(String.Join(seps(0), rows(k).Select(Function(x) If(x, ""))))
            Next
        End Using
        RowsWritten = order.Count
    End Sub
End Class
