''' <summary>
''' A form that maps and extracts columns from a log file. It reads a variable-mapping file, turns
''' each usable line into a selected label and its new name on a CleanerRunner, and runs it to write
''' a file beside the log named after the chosen boat number. Progress goes to the progress bar, and
''' the outcome goes to the message area. Processed is raised only after a successful run. The busy
''' flag, held only during the run, stops the form from closing.
''' </summary>
Public Class MainForm2

    Private moReporter As New StatusReporter
    Private mbCancel As Boolean = True

    ''' <summary>
    ''' Cleared and refilled on each Process click, keyed by the trimmed log label.
    ''' </summary>
    Private mhtbMapping As New Hashtable
    Private msLogFile As String
    Private mbBusy As Boolean


    '============================================================
    ' Function: New
    '       New form
    '============================================================
    Public Sub New(ByVal poReporter As StatusReporter,
                   ByVal psLogFile As String)

        MyBase.New()
        InitializeComponent()

        ' The caller's reporter replaces the default one from the field initialiser.
        moReporter = poReporter
        msLogFile = psLogFile

        AddHandler MyBase.Load, AddressOf MainForm2_Load
        AddHandler MyBase.Closing, AddressOf MainForm2_Closing
        AddHandler btnProcess.Click, AddressOf btnProcess_Click
        AddHandler btnBrowse.Click, AddressOf btnBrowse_Click

    End Sub

    Public Event Processed As ProcessHandler

    Public Delegate Sub ProcessHandler()

    Private Sub MainForm2_Load(sender As Object, e As EventArgs)
        txtFileName.Text = msLogFile
        ' The mapping browse button shares the open-file dialog with the log browse button, so the
        ' dialog's last chosen file can carry over between them.
        AddHandler btnVarMapping.Click, Sub()
                                            If ofdOpenFile.ShowDialog(Me) = DialogResult.OK Then txtVarMapping.Text = ofdOpenFile.FileName
                                        End Sub
    End Sub

    Private Sub MainForm2_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        If mbBusy Then e.Cancel = True
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs)
        If ofdOpenFile.ShowDialog(Me) = DialogResult.OK Then txtFileName.Text = ofdOpenFile.FileName
    End Sub

    ''' <summary>
    ''' Writes name_boatN.ext: the columns the variable-mapping file names, under their mapped
    ''' names. Each line of the mapping file holds a log label and its variable name, separated by
    ''' a comma, semicolon, tab or "=".
    ''' </summary>
    Private Sub btnProcess_Click(sender As Object, e As EventArgs)
        If Not IO.File.Exists(txtFileName.Text) OrElse Not IO.File.Exists(txtVarMapping.Text) Then
            PostMessage(lblMessage, txtMessage, "Choose the log and the variable-mapping file.", True)
            Return
        End If
        Dim runner As New CleanerRunner
        runner.InputFile = txtFileName.Text
        ' With numBoat at 3 the suffix passed is "_boat3".
        runner.OutputFile = OutputFileBeside(txtFileName.Text, "_boat" & numBoat.Value)
        runner.SelectedLabels = New List(Of String)
        mhtbMapping.Clear()
        For Each line As String In IO.File.ReadAllLines(txtVarMapping.Text)
            ' A count of 2 cuts only at the first separator, so "Speed;SOG=kn" yields "Speed" and
            ' "SOG=kn".
            Dim parts() As String = line.Split(New Char() {","c, ";"c, ControlChars.Tab, "="c}, 2)
            ' Lines with no separator, a blank label, or a label already read are skipped. The
            ' first mapping for a label wins, and SelectedLabels gets no duplicates. An empty new
            ' name is still accepted.
            If parts.Length < 2 OrElse parts(0).Trim = "" OrElse mhtbMapping.ContainsKey(parts(0).Trim) Then Continue For
            mhtbMapping.Add(parts(0).Trim, parts(1).Trim)
            runner.SelectedLabels.Add(parts(0).Trim)
            runner.Renames(parts(0).Trim) = parts(1).Trim
        Next
        mbBusy = True
        ' Values reach the bar unchecked, so they must lie within its Minimum to Maximum range.
        AddHandler runner.ProgressChanged, Sub(p) prbProgressBar.Value = p
        Try
            runner.Run()
            PostMessage(lblMessage, txtMessage, runner.RowsWritten & " rows written to " & runner.OutputFile, False)
            ' Reached only when Run returns without throwing.
            RaiseEvent Processed()
        Catch ex As Exception
            PostMessage(lblMessage, txtMessage, ex.Message, True)
        Finally
            ' Cleared even after a failure, so the form can be closed again.
            mbBusy = False
        End Try
    End Sub

End Class
