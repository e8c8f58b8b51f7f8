''' <summary>
''' Lets the user pick a log and write a copy with wind added, through CleanerRunner. The clean-up
''' button fills a runner with the input, an output file beside it, the time and position labels
''' read from the log, and the wind source settings of ucWindLog. It then runs the runner within the
''' click handler, with progress fed to the bar. Whenever the file name text changes to an existing
''' file, the log's labels refill the heading choices.
''' </summary>
Public Class WindLogForm
    Public Event CleanUpRequested As CleanUpHandler

    Public Delegate Sub CleanUpHandler()

    Private m_Reporter As StatusReporter = New StatusReporter
    Private m_IsOpen As Boolean = True

    Private m_EOVS_List As Collections.Hashtable = New Collections.Hashtable
    Private m_fn As String


    Public Sub New(ByVal reporter As StatusReporter, ByVal FN As String)
        Call Me.InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        m_Reporter = reporter
        m_fn = FN
        AddHandler Me.Load, AddressOf WindLogForm_Load
        AddHandler Me.Closing, AddressOf WindLogForm_Closing
    End Sub

#Region "CleanUp Existing Log File"

    ''' <summary>
    ''' Writes name_wind.ext: the log with the wind of the chosen source added. The log's time and
    ''' position columns are found by their labels (Date, Time, Lat, Lon).
    ''' </summary>
    Private Sub btnCleanUp_Click(sender As Object, e As EventArgs) Handles btnCleanUp.Click
        lblMessage.Text = ""
        If Not LogFileFound(txtFileName.Text, lblMessage, Nothing) Then Return
        Dim runner As New CleanerRunner
        runner.InputFile = txtFileName.Text
        runner.OutputFile = OutputFileBeside(txtFileName.Text, "_wind")
        Dim labels As List(Of String) = CleanerRunner.ReadLabels(txtFileName.Text)
        runner.DateLabel = FindLabel(labels, "Date")
        runner.TimeLabel = FindLabel(labels, "Time")
        ' Both statements belong to the single-line If: with no Date column, the Time label is
        ' passed as DateLabel and TimeLabel is left empty.
        If runner.DateLabel = "" Then runner.DateLabel = runner.TimeLabel : runner.TimeLabel = ""
        runner.LatLabel = FindLabel(labels, "Lat")
        runner.LonLabel = FindLabel(labels, "Lon")
        runner.Wind = ucWindLog.SourceSettings
        AddHandler runner.ProgressChanged, Sub(p) prbProgressBar.Value = p
        ' Raised before the run, so listeners hear of it whether or not the run succeeds.
        RaiseEvent CleanUpRequested()
        Try
            runner.Run()
            PostMessage(lblMessage, Nothing, runner.RowsWritten & " rows written to " & runner.OutputFile, False)
            is_dirty = False
        Catch ex As Exception
            prbProgressBar.Value = 0
            PostMessage(lblMessage, Nothing, ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Matches the whole label, ignoring case, and returns it as spelled in the log (name "lat"
    ''' finds "LAT"), or "" when absent.
    ''' </summary>
    Private Shared Function FindLabel(ByVal labels As List(Of String), ByVal name As String) As String
        For Each l As String In labels
            If String.Equals(l, name, StringComparison.OrdinalIgnoreCase) Then Return l
        Next
        Return ""
    End Function

    Private Sub WindLogForm_Load(sender As Object, e As EventArgs)
        ' Setting the text fires TextChanged, which loads this log's labels into the heading list.
        txtFileName.Text = m_fn
    End Sub

    Private Sub WindLogForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        m_IsOpen = False
    End Sub

#End Region

#Region "Browse File"

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click

        ofdOpenFile.Filter = "Log File (*.a_log)|*.a_log|All (*.*)|*.*"
        ofdOpenFile.FileName = "*.a_log"

        If ofdOpenFile.ShowDialog() = DialogResult.OK Then
            txtFileName.Text = ofdOpenFile.FileName
        End If

    End Sub

#End Region

#Region "Dirty Form"

    Dim is_dirty As Boolean

    ''' <summary>
    ''' Key and mouse events pass KeyEventArgs and MouseEventArgs, so the exact-type test below lets
    ''' only TextChanged reload the labels; all three events mark the form dirty.
    ''' </summary>
    Private Sub txtFileName_TextChanged(sender As Object, e As EventArgs) Handles txtFileName.TextChanged, txtFileName.KeyDown, txtFileName.MouseDown
        is_dirty = True
        ' The log's labels are offered as the heading variable of the TWA.
        If e.GetType Is GetType(EventArgs) AndAlso IO.File.Exists(txtFileName.Text) Then
            ucWindLog.cboHeadingVar.Items.Clear()
            ucWindLog.cboHeadingVar.Items.AddRange(CleanerRunner.ReadLabels(txtFileName.Text).ToArray)
        End If
    End Sub

#End Region

End Class
