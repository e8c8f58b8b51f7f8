''' <summary>
''' Lets the user pick a log and export it beside the log as NMEA 0183 text. The Process button
''' clears the message and resets the progress bar. Once LogFileFound accepts the path, it calls
''' ExportNmea, which reads the whole log, locates the Date, Time and transducer columns, and writes
''' checksummed sentences through Sentence while advancing the bar. On success the row count is
''' shown and appended to the message box, and ProcessRequested is raised; any exception turns the
''' label red with its message. Process is enabled only while ZDA is checked.
''' </summary>
Public Class UtcExportForm
    ''' <summary>
    ''' Replaced by the reporter passed to the constructor.
    ''' </summary>
    Private m_Reporter As StatusReporter = New StatusReporter

    Private m_IsOpen As Boolean = True
    Private m_EOVS_List As Collections.Hashtable = New Collections.Hashtable
    Private m_fn As String

    Public Sub New(ByVal reporter As StatusReporter, ByVal FN As String)
        Call Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_Reporter = reporter
        m_fn = FN
        AddHandler Me.Load, AddressOf UtcExportForm_Load
        AddHandler Me.Closing, AddressOf UtcExportForm_Closing
    End Sub

    Public Event ProcessRequested As ProcessHandler

    Public Delegate Sub ProcessHandler()


#Region "CheckChange + Enable / Disable EO"

    Private Sub chkZDA_CheckedChanged(sender As Object, e As EventArgs) Handles chkZDA.CheckedChanged
        Me.btnProcess.Enabled = CType(sender, CheckBox).Checked
    End Sub

#End Region

    Private Sub numUTC_ValueChanged(sender As Object, e As EventArgs) Handles numUTC.ValueChanged

    End Sub

    Private Sub btnProcess_Click(sender As Object, e As EventArgs) Handles btnProcess.Click

        ClearMessage()
        prbProgressBar.Visible = True
        prbProgressBar.Value = 0
        prbProgressBar.Minimum = 0
        prbProgressBar.Maximum = 0
        prbProgressBar.Value = 0

        is_dirty = True
        ' Stops before any file is written when LogFileFound returns False.
        If Not LogFileFound(txtFileName.Text, lblMessage, Nothing) Then Return
        Try
            ' Same folder and name with the extension swapped, so run.a_log gives run.nmea; an
            ' existing file of that name is overwritten.
            Dim output As String = IO.Path.ChangeExtension(IO.Path.GetFullPath(txtFileName.Text), ".nmea")
            Dim count As Integer = ExportNmea(txtFileName.Text, output)
            lblMessage.Text = count & " rows written to " & output
            txtMessage.AppendText(lblMessage.Text & Environment.NewLine)
            RaiseEvent ProcessRequested()
        Catch ex As Exception
            lblMessage.ForeColor = Drawing.Color.Red
            lblMessage.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a body as $body*CS, where CS is the XOR of all its character codes in hex with at
    ''' least two digits: body "AB" gives 0x41 Xor 0x42 = 03, so "$AB*03".
    ''' </summary>
    Private Shared Function Sentence(ByVal body As String) As String
        Dim cs As Integer = 0
        For Each c As Char In body
            cs = cs Xor AscW(c)
        Next
        Return "$" & body & "*" & cs.ToString("X2")
    End Function

    ''' <summary>
    ''' Writes the log as NMEA 0183: per row a ZDA with the row's time in UTC (the log's time less
    ''' the UTC offset; the picked date where the log has only a time), and an XDR per checked
    ''' transducer whose column the log has (Heel, Trim, Rudder; with IMU the IMU's columns).
    ''' Refuses a log without rows or with a row whose cells don't match the labels.
    ''' </summary>
    Private Function ExportNmea(ByVal input As String, ByVal output As String) As Integer
        Dim lines() As String = IO.File.ReadAllLines(input)
        If lines.Length < 2 Then Throw New IO.InvalidDataException("The log has no value lines: " & input)
        Dim sep As Char = CleanerRunner.DetectSeparator(lines(0))
        Dim labels As List(Of String) = lines(0).Split(sep).Select(Function(x) x.Trim).ToList
        ' Gives the index of the first label containing name, ignoring case, or -1 when none does.
        ' With IMU checked, a label must also contain "IMU" unless name is Date or Time, so with
        ' labels Heel and IMU Heel, find("Heel") picks IMU Heel.
        Dim find = Function(name As String) As Integer
                       For i As Integer = 0 To labels.Count - 1
                           If labels(i).IndexOf(name, StringComparison.OrdinalIgnoreCase) >= 0 AndAlso (Not chkIMU.Checked OrElse name = "Date" OrElse name = "Time" OrElse labels(i).IndexOf("IMU", StringComparison.OrdinalIgnoreCase) >= 0) Then Return i
                       Next
                       Return -1
                   End Function
        ' Date and Time need an exact label match, unlike find; without a Date column each row
        ' takes its date from the picker.
        Dim iDate As Integer = labels.FindIndex(Function(l) l.Equals("Date", StringComparison.OrdinalIgnoreCase))
        Dim iTime As Integer = labels.FindIndex(Function(l) l.Equals("Time", StringComparison.OrdinalIgnoreCase))
        If iTime < 0 Then Throw New IO.InvalidDataException("The log has no Time column: " & input)
        Dim xdr As New List(Of KeyValuePair(Of String, Integer))
        If chkXDR_Trim.Checked Then xdr.Add(New KeyValuePair(Of String, Integer)("TRIM", find("Trim")))
        If chkXDR_Heel.Checked Then xdr.Add(New KeyValuePair(Of String, Integer)("HEEL", find("Heel")))
        If chkXDR_Rudder.Checked Then xdr.Add(New KeyValuePair(Of String, Integer)("RUDDER", find("Rudder")))
        prbProgressBar.Maximum = lines.Length
        Dim count As Integer = 0
        Using sw As New IO.StreamWriter(output, False)
            For r As Integer = 1 To lines.Length - 1
                ' Blank lines are skipped and not counted in the returned row total.
                If lines(r).Trim = "" Then Continue For
                Dim cells() As String = lines(r).Split(sep)
                If cells.Length <> labels.Count Then Throw New IO.InvalidDataException("Line " & (r + 1) & " has " & cells.Length & " cells for " & labels.Count & " labels: " & input)
                Dim t As Date
                If iDate >= 0 Then
                    t = CleanerRunner.ParseTime(cells(iDate), cells(iTime))
                Else
                    t = CleanerRunner.ParseTime(dtpDateTimePicker.Value.ToString("yyyy-MM-dd"), cells(iTime))
                End If
                If t = Date.MinValue Then Throw New IO.InvalidDataException("Line " & (r + 1) & " has no time: " & input)
                ' Converts local time to UTC: with an offset of 2, a logged 14:00:00 becomes
                ' 12:00:00, and crossing midnight shifts the date as well.
                t = t.AddHours(-CDbl(numUTC.Value))
                ' Written as GPZDA,HHmmss.ff,dd,MM,yyyy,00,00 with zero zone fields; for example,
                ' 12:00:05.25 gives 120005.25.
                If chkZDA.Checked Then sw.WriteLine(Sentence("GPZDA," & t.ToString("HHmmss.ff", Globalization.CultureInfo.InvariantCulture) & "," & t.ToString("dd,MM,yyyy", Globalization.CultureInfo.InvariantCulture) & ",00,00"))
                For Each x As KeyValuePair(Of String, Integer) In xdr
                    ' Writes one XDR per transducer as an angle (A) in degrees (D), named by its
                    ' key; it is skipped when its column was not found or the cell is blank.
                    If x.Value >= 0 AndAlso cells(x.Value).Trim <> "" Then sw.WriteLine(Sentence("IIXDR,A," & cells(x.Value).Trim & ",D," & x.Key))
                Next
                count += 1
                prbProgressBar.Value = r
            Next
        End Using
        Return count
    End Function

    Private Sub UtcExportForm_Load(sender As Object, e As EventArgs)
        txtFileName.Text = m_fn
        ' Process starts enabled only if ZDA is already checked; chkZDA_CheckedChanged keeps it in
        ' step afterwards.
        btnProcess.Enabled = chkZDA.Checked
    End Sub

    Private Sub UtcExportForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        m_IsOpen = False
    End Sub

#Region "Dirty Form"

    Dim is_dirty As Boolean

    Private Sub ClearMessage()
        lblMessage.Text = String.Empty
        lblMessage.ForeColor = Drawing.Color.LawnGreen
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

End Class
