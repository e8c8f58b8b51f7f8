''' <summary>
''' What the tool forms share: their message line, their output folder and the name of the file
''' they write beside a log.
''' </summary>
Friend Module ToolForms

    ''' <summary>
    ''' Shows the text in the message label, red for an error and green otherwise, and adds it to
    ''' the form's message log where the form has one.
    ''' </summary>
    Friend Sub PostMessage(ByVal lbl As Label, ByVal log As TextBox, ByVal text As String, ByVal isError As Boolean)
        lbl.Text = text
        lbl.ForeColor = If(isError, Drawing.Color.Red, Drawing.Color.Green)
        If log IsNot Nothing Then log.AppendText(text & Environment.NewLine)
    End Sub

    ''' <summary>True when the log exists; otherwise says so on the message line.</summary>
    Friend Function LogFileFound(ByVal path As String, ByVal lbl As Label, ByVal log As TextBox) As Boolean
        If IO.File.Exists(path) Then Return True
        PostMessage(lbl, log, "No log file: " & path, True)
        Return False
    End Function

    ''' <summary>Opens the folder that holds the file; what fails is said on the message line.</summary>
    Friend Sub OpenFolderOf(ByVal path As String, ByVal lbl As Label, ByVal log As TextBox)
        Try
            Process.Start(IO.Path.GetDirectoryName(IO.Path.GetFullPath(path)))
        Catch ex As Exception
            PostMessage(lbl, log, ex.Message, True)
        End Try
    End Sub

    ''' <summary>name + suffix + ext, in the log's folder.</summary>
    Friend Function OutputFileBeside(ByVal path As String, ByVal suffix As String) As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(path)), IO.Path.GetFileNameWithoutExtension(path) & suffix & IO.Path.GetExtension(path))
    End Function

End Module
