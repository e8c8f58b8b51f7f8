''' <summary>
''' A form that splits a chosen log file into a set number of files and reports the outcome in its
''' message controls. The constructor takes a reporter and a starting path, which Load places in the
''' path box. The Split button checks the file with LogFileFound and builds a SplitJob from the two
''' numeric controls. It then calls Run directly on the UI thread. Progress reports pump window
''' messages, so the Stop button and closing still respond. m_IsSplitting blocks closing until the
''' run returns or throws.
''' </summary>
Public Class SplitterForm

    Dim M_Reporter As New StatusReporter

    Dim M_LogFileOpen As Boolean = True

    Dim M_AllTransactions As Hashtable = New Hashtable
    Dim M_Public_File_Name As String

    ''' <summary>
    ''' True from the start of a split until Run returns or throws; the Closing handler cancels any
    ''' close while it is set.
    ''' </summary>
    Dim m_IsSplitting As Boolean

    ''' <summary>
    ''' Kept in a field so the Stop button can flag the job that is running; it stays set after the
    ''' run ends.
    ''' </summary>
    Dim m_SplitJob As SplitJob

    Public Delegate Sub ProgressCallback()

    ''' <summary>
    ''' Raised once for each progress report from the job, after the bar is updated; it carries no
    ''' value.
    ''' </summary>
    Public Event ProgressChanged As ProgressCallback

    Public Sub New(ByVal Incoming_Reporter As StatusReporter, ByVal Incoming_File As String)
        InitializeComponent()

        ' Replaces the reporter created at field initialization with the caller's.
        M_Reporter = Incoming_Reporter
        M_Public_File_Name = Incoming_File

        ' Handlers are attached here, after InitializeComponent has created the controls. Moving
        ' these lines above it would make AddHandler throw, since the control fields are still
        ' Nothing.
        AddHandler Me.Load, AddressOf SplitterForm_Load
        AddHandler Me.Closing, AddressOf SplitterForm_Closing
        AddHandler mnuViewApplicationLog.Click, AddressOf mnuViewApplicationLog_Click
        AddHandler mnuClose.Click, AddressOf mnuClose_Click
        AddHandler mnuReadMe.Click, AddressOf mnuReadMe_Click
        AddHandler btnStopThread.Click, AddressOf btnStopThread_Click
        AddHandler txtMessage.DoubleClick, AddressOf txtMessage_DoubleClick
        AddHandler btnSplit.Click, AddressOf btnSplit_Click
        AddHandler btnBrowse.Click, AddressOf btnBrowse_Click
        AddHandler btnM_OpenOutputFolder.Click, AddressOf btnM_OpenOutputFolder_Click
    End Sub

    Private Sub SplitterForm_Load(sender As Object, e As EventArgs)
        txtLog.Text = M_Public_File_Name
    End Sub

    Private Sub SplitterForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' A running split is stopped first.
        If m_IsSplitting Then e.Cancel = True
    End Sub

    Private Sub mnuViewApplicationLog_Click(sender As Object, e As EventArgs)
        MessageBox.Show(Me, txtMessage.Text, mnuViewApplicationLog.Text)
    End Sub

    Private Sub mnuClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub mnuReadMe_Click(sender As Object, e As EventArgs)
        MessageBox.Show(Me, "Splits a log into the given number of files. The label lines at its top are repeated at the top of every file.", Me.Text)
    End Sub

    Private Sub btnStopThread_Click(sender As Object, e As EventArgs)
        If m_SplitJob IsNot Nothing Then m_SplitJob.Cancel = True
    End Sub

    Private Sub txtMessage_DoubleClick(sender As Object, e As EventArgs)
        txtMessage.Clear()
    End Sub

    Private Sub btnSplit_Click(sender As Object, e As EventArgs)
        ' An unfound file returns here before the flag is set, so the form can still close.
        If Not LogFileFound(txtLog.Text, lblMessage, txtMessage) Then Return
        m_IsSplitting = True
        prbProgressBar.Value = 0
        m_SplitJob = New SplitJob(txtLog.Text, CInt(numNumberOfFiles.Value), CInt(numLabelLines.Value))
        ' Assigning p to the bar throws if p is outside the bar's Minimum to Maximum range; that
        ' exception lands in the Catch below as an error message.
        AddHandler m_SplitJob.ProgressChanged, Sub(p)
                                                     prbProgressBar.Value = p
                                                     RaiseEvent ProgressChanged()
                                                     ' Pumping messages here is what lets a Stop click or
                                                     ' a close request run while the split is still in
                                                     ' progress.
                                                     Application.DoEvents()
                                                 End Sub
        Try
            m_SplitJob.Run()
            PostMessage(lblMessage, txtMessage, m_SplitJob.OutputFiles.Count & " files written: " & String.Join(", ", m_SplitJob.OutputFiles.Select(Function(f) IO.Path.GetFileName(f))), False)
        Catch ex As Exception
            PostMessage(lblMessage, txtMessage, ex.Message, True)
        Finally
            ' Reset in Finally, so a failed run does not leave the form unable to close.
            m_IsSplitting = False
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs)
        If ofdOpenFile.ShowDialog(Me) = DialogResult.OK Then txtLog.Text = ofdOpenFile.FileName
    End Sub

    Private Sub btnM_OpenOutputFolder_Click(sender As Object, e As EventArgs)
        OpenFolderOf(txtLog.Text, lblMessage, txtMessage)
    End Sub

End Class
