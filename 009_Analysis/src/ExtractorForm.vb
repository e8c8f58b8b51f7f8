''' <summary>
''' Runs a block extraction on a log file and reports the result in the form's message controls. The
''' log path comes from the constructor and appears on load, or comes from the browse dialog. The
''' Extract button builds an ExtractionWorker from the numeric boxes and the header check box, runs
''' it and posts either the written line count or the exception message. Completed is raised only
''' when Run returns without throwing. isRunning is set for the length of that call and, with
''' canClose, makes the form refuse to close.
''' </summary>
Public Class ExtractorForm
    Private reporter As New StatusReporter
    Private canClose As Boolean = True
    Private fileTable As New Hashtable
    Private logPath As String
    Private isRunning As Boolean
    ''' <summary>
    ''' Holds the most recent worker, so Stop acts on it; it stays Nothing until the first
    ''' extraction starts.
    ''' </summary>
    Private worker As ExtractionWorker

    Public Sub New(ByVal parentReporter As StatusReporter, ByVal path As String)
        MyBase.New()

        InitializeComponent()

        ' Replaces the reporter created at declaration, so messages go to the caller's reporter.
        Me.reporter = parentReporter
        Me.logPath = path

        ' Handlers are attached here rather than with Handles clauses; adding a Handles clause to
        ' any of these methods would make it run twice per event.
        AddHandler Me.Load, AddressOf ExtractorForm_Load
        AddHandler Me.Closing, AddressOf ExtractorForm_Closing
        AddHandler mnuViewApplicationLog.Click, AddressOf mnuViewApplicationLog_Click
        AddHandler mnuClose.Click, AddressOf mnuClose_Click
        AddHandler mnuReadMe.Click, AddressOf mnuReadMe_Click
        AddHandler btnStopThread.Click, AddressOf btnStopThread_Click
        AddHandler txtMessage.DoubleClick, AddressOf txtMessage_DoubleClick
        AddHandler btnExtract.Click, AddressOf btnExtract_Click
        AddHandler btnBrowse.Click, AddressOf btnBrowse_Click
        AddHandler chkIncludeHeader.CheckedChanged, AddressOf chkIncludeHeader_CheckedChanged
    End Sub


    Public Event Completed As CompletedHandler

    Public Delegate Sub CompletedHandler()

    Private Sub ExtractorForm_Load(sender As Object, e As EventArgs)
        txtLog.Text = logPath
    End Sub

    Private Sub ExtractorForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' A running extraction is stopped first.
        If isRunning OrElse Not canClose Then e.Cancel = True
    End Sub

    Private Sub mnuViewApplicationLog_Click(sender As Object, e As EventArgs)
        MessageBox.Show(Me, txtMessage.Text, mnuViewApplicationLog.Text)
    End Sub

    Private Sub mnuClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub mnuReadMe_Click(sender As Object, e As EventArgs)
        MessageBox.Show(Me, "Extracts a block of lines from a log: after the label lines, the skipped lines are passed over and the next lines are written, with the label lines in front when asked.", Me.Text)
    End Sub

    Private Sub btnStopThread_Click(sender As Object, e As EventArgs)
        ' With no extraction started yet, the click does nothing.
        If worker IsNot Nothing Then worker.Cancel = True
    End Sub

    Private Sub txtMessage_DoubleClick(sender As Object, e As EventArgs)
        txtMessage.Clear()
    End Sub

    Private Sub btnExtract_Click(sender As Object, e As EventArgs)
        ' Without a found log file, no worker is made and isRunning stays False.
        If Not LogFileFound(txtLog.Text, lblMessage, txtMessage) Then Return
        isRunning = True
        ' CInt rounds each NumericUpDown value to a whole number, so 2.5 becomes 2 and 3.5 becomes
        ' 4.
        worker = New ExtractionWorker(txtLog.Text, CInt(numLabelLines.Value), chkIncludeHeader.Checked, CInt(numSkipLines.Value), CInt(numLines.Value))
        Try
            worker.Run()
            ' These steps run only if Run returned normally, so the full bar and the success
            ' message never follow a failed run.
            prbProgressBar.Value = 100
            PostMessage(lblMessage, txtMessage, worker.LinesWritten & " lines written to " & worker.OutputFile, False)
            RaiseEvent Completed()
        Catch ex As Exception
            ' Errors are posted with the last argument True, and Completed is not raised.
            PostMessage(lblMessage, txtMessage, ex.Message, True)
        Finally
            ' Runs on success and on failure, so a thrown exception cannot leave the form unable
            ' to close.
            isRunning = False
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs)
        ' A cancelled dialog leaves the current path unchanged.
        If ofdOpenFile.ShowDialog(Me) = DialogResult.OK Then txtLog.Text = ofdOpenFile.FileName
    End Sub

    ''' <summary>The label lines are copied only with the box checked; their count still tells where the data starts.</summary>
    Private Sub chkIncludeHeader_CheckedChanged(sender As Object, e As EventArgs)
        ttToolTip.SetToolTip(numLabelLines, If(chkIncludeHeader.Checked, "Label lines, copied to the output", "Label lines, left out of the output"))
    End Sub

End Class
