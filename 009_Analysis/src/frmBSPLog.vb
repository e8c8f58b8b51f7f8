Partial Public Class LogSettingsForm
    ''' <summary>
    ''' Replaced in the constructor by the reporter the caller passes in, so the instance created
    ''' here is used only until construction finishes.
    ''' </summary>
    Private statusReporter As StatusReporter = New StatusReporter
    Private firstLoad As Boolean = True
    Private labelTable As Hashtable = New Hashtable
    Private logPath As String
    Private isDirty As Boolean
    ''' <summary>
    ''' Both texts come from the string table by id; textDeclaration2 serves as the separator when
    ''' label lists are joined into txtVars and txtSelLabels.
    ''' </summary>
    Private textDeclaration1 As String = StringTable.GetString(7673)
    Private textDeclaration2 As String = StringTable.GetString(8343)
    ''' <summary>
    ''' Filled in the Load handler in the order TWA, AWA, Lat, Lon, Date, Time, BSP; LoadLabels and
    ''' the clean-up loop walk it in that order, so both need Load to have run first.
    ''' </summary>
    Private comboBoxes() As ComboBox
    ''' <summary>
    ''' Raised only after a run finishes without an exception, never when the run fails or no label
    ''' is selected.
    ''' </summary>
    Public Event SettingsChanged As SettingsChangedHandler

    Public Delegate Sub SettingsChangedHandler()

    Public Sub New(ByVal reporter As StatusReporter, ByVal path As String)

        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        statusReporter = reporter
        logPath = path

        ' Controls exist only after InitializeComponent, so handlers must be attached after that
        ' call.
        AddHandler Me.Load, AddressOf LogSettingsForm_Load
        AddHandler Me.FormClosing, AddressOf LogSettingsForm_FormClosing
        AddHandler chkBSPFilter.CheckedChanged, AddressOf chkBSPFilter_CheckedChanged
        AddHandler btnUnselectAll.Click, AddressOf btnUnselectAll_Click
        AddHandler btnSelectAll.Click, AddressOf btnSelectAll_Click
        AddHandler btnBrowse.Click, AddressOf btnBrowse_Click
        AddHandler btnCleanUp.Click, AddressOf btnCleanUp_Click
    End Sub

    ''' <summary>The standard variable each column box maps its column to.</summary>
    Private Function StandardName(ByVal cbo As ComboBox) As String
        ' Every box not matched here, cboBSP included, falls through to "BSP".
        If cbo Is cboTWA Then Return "TWA"
        If cbo Is cboAWA Then Return "AWA"
        If cbo Is cboLat Then Return "Lat"
        If cbo Is cboLon Then Return "Lon"
        If cbo Is cboDate Then Return "Date"
        If cbo Is cboTime Then Return "Time"
        Return "BSP"
    End Function

    ''' <summary>Lists the log's labels and puts each standard variable's column in its box.</summary>
    Private Sub LoadLabels()
        lsbSelectedLabels.Items.Clear()
        ' On a missing file the list is left empty and the method returns before the boxes are
        ' refilled.
        If Not IO.File.Exists(txtFileName.Text) Then Return
        Dim labels As List(Of String) = CleanerRunner.ReadLabels(txtFileName.Text)
        For Each l As String In labels
            lsbSelectedLabels.Items.Add(l)
        Next
        txtVars.Text = String.Join(textDeclaration2, labels)
        For Each cbo As ComboBox In comboBoxes
            cbo.Items.Clear()
            ' The blank first entry means "no column", so label i sits at box index i+1; with
            ' labels {"Time","AWA"}, cboAWA ends at index 2.
            cbo.Items.Add("")
            cbo.Items.AddRange(labels.ToArray)
            cbo.SelectedIndex = 0
            For i As Integer = 0 To labels.Count - 1
                ' Matching ignores case, and when two labels match, the later one wins because the
                ' loop keeps overwriting the index.
                If String.Equals(labels(i), StandardName(cbo), StringComparison.OrdinalIgnoreCase) Then cbo.SelectedIndex = i + 1
            Next
        Next
        isDirty = False
    End Sub

    Private Sub LogSettingsForm_Load(sender As Object, e As EventArgs)
        ' Must run before LoadLabels, which iterates comboBoxes.
        comboBoxes = New ComboBox() {cboTWA, cboAWA, cboLat, cboLon, cboDate, cboTime, cboBSP}
        AddHandler lsbSelectedLabels.SelectedIndexChanged, Sub()
                                                               ' Keeps txtSelLabels in step with the list selection
                                                               ' and marks the settings as changed.
                                                               txtSelLabels.Text = String.Join(textDeclaration2, lsbSelectedLabels.SelectedItems.Cast(Of String))
                                                               isDirty = True
                                                           End Sub
        txtFileName.Text = logPath
        LoadLabels()
        firstLoad = False
    End Sub

    Private Sub LogSettingsForm_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' Blocks closing while a run is part way through; at 0 or 100 the form may close, which is
        ' why the error path resets the bar to 0.
        If prbProgressBar.Value > 0 AndAlso prbProgressBar.Value < 100 Then e.Cancel = True
    End Sub

    Private Sub chkBSPFilter_CheckedChanged(sender As Object, e As EventArgs)
        cboBSP.Enabled = chkBSPFilter.Checked
        numMinBSP.Enabled = chkBSPFilter.Checked
    End Sub

    Private Sub btnUnselectAll_Click(sender As Object, e As EventArgs)
        For i As Integer = 0 To lsbSelectedLabels.Items.Count - 1
            lsbSelectedLabels.SetSelected(i, False)
        Next
    End Sub

    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs)
        For i As Integer = 0 To lsbSelectedLabels.Items.Count - 1
            lsbSelectedLabels.SetSelected(i, True)
        Next
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs)
        ' A cancelled dialog leaves the current file and its labels as they were.
        If ofdOpenFile.ShowDialog(Me) <> DialogResult.OK Then Return
        txtFileName.Text = ofdOpenFile.FileName
        LoadLabels()
    End Sub

    ''' <summary>
    ''' Writes name_clean.ext: the selected columns, those mapped to a standard variable under its
    ''' name, one row per output interval, without the rows under the minimum BSP.
    ''' </summary>
    Private Sub btnCleanUp_Click(sender As Object, e As EventArgs)
        ' Without at least one selected column there is nothing to write, so the run is refused
        ' with an error message.
        If lsbSelectedLabels.SelectedItems.Count = 0 Then
            PostMessage(lblMessage, Nothing, "Select the labels to keep.", True)
            Return
        End If
        Dim runner As New CleanerRunner
        runner.InputFile = txtFileName.Text
        runner.OutputFile = OutputFileBeside(txtFileName.Text, "_clean")
        runner.SelectedLabels = lsbSelectedLabels.SelectedItems.Cast(Of String).ToList
        For Each cbo As ComboBox In comboBoxes
            ' Renames is keyed by source column, so when two boxes pick the same column the first
            ' box in comboBoxes order wins: if cboTWA and cboAWA both choose "WA", it is renamed
            ' "TWA".
            If cbo.Text <> "" AndAlso Not runner.Renames.ContainsKey(cbo.Text) Then runner.Renames.Add(cbo.Text, StandardName(cbo))
        Next
        ' An unmapped Date or Time box passes an empty label to the runner.
        runner.DateLabel = cboDate.Text
        runner.TimeLabel = cboTime.Text
        runner.IntervalSeconds = CDbl(numLogFreq.Value)
        ' With the filter off, SpeedLabel and MinSpeed keep whatever values the runner starts
        ' with.
        If chkBSPFilter.Checked Then
            runner.SpeedLabel = cboBSP.Text
            runner.MinSpeed = CDbl(numMinBSP.Value)
        End If
        ' The runner reports progress through this handler, which moves the bar and so also
        ' governs whether FormClosing lets the form close.
        AddHandler runner.ProgressChanged, Sub(p) prbProgressBar.Value = p
        Try
            runner.Run()
            PostMessage(lblMessage, Nothing, runner.RowsWritten & " of " & runner.RowsRead & " rows written to " & runner.OutputFile, False)
            RaiseEvent SettingsChanged()
        Catch ex As Exception
            ' Resetting to 0 makes the form closable again after a failed run.
            prbProgressBar.Value = 0
            PostMessage(lblMessage, Nothing, ex.Message, True)
        End Try
    End Sub

End Class

Friend Class StreamBuffers

    Private Shared ReadOnly syncObject As Object
    Private Shared ReadOnly upperLimit As Integer = Integer.MaxValue
    Private Shared ReadOnly lowerLimit As Integer = Integer.MinValue
    ''' <summary>
    ''' Capacity zero is only a starting size; these streams grow as data is written.
    ''' </summary>
    Private Shared ReadOnly inputBuffer As IO.MemoryStream = New IO.MemoryStream(0)
    Private Shared ReadOnly outputBuffer As IO.MemoryStream = New IO.MemoryStream(0)

    Private Shared ReadOnly currentByte As Byte

    ''' <summary>
    ''' A Shared ReadOnly field can be set only at its declaration or here, and this runs once
    ''' before the class is first used.
    ''' </summary>
    Shared Sub New()
        ' A Shared ReadOnly field may be assigned only here or at its declaration, so the lock
        ' object is created once for the class.
        syncObject = New Object
    End Sub

End Class
