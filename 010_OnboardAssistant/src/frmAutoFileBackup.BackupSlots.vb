' Runs a fixed set of numbered backup slots on a form, where each row of designer controls pairs a
' source file with a destination folder, a naming scheme, an optional delete-after-copy action and
' a repeat interval. InitializeForm finds each row's controls by name and index and files them in
' per-kind dictionaries, which the indexed properties read. It then loads the saved values from
' the XML settings file and restores the next-backup times. Click and selection handlers change
' one slot at a time: ResetSlot clears what was recorded about the file, RefreshSlot enables or
' disables the row, and the settings are written back to XML after each change and again on
' closing. BackupFile copies the file and records the write time and size that FileIsNew compares
' against, and UpdateTimer keeps tmrBackup ticking each second while any slot is complete. The
' _initializing and _isUpdating flags stop the handlers from reacting when the form changes its
' own controls.
Imports System.ComponentModel
Imports System.IO
Imports CommonFilesUtil.modUtilities
Imports OnboardAssistant.modConstants
Imports AppCore

Partial Public Class frmAutoFileBackup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each indexed property below works the same way: it looks the slot index up in its dictionary
    ''' and, for an unknown index, returns the form's shared txtNothing, btnNothing, cboNothing or
    ''' lblNothing control instead of Nothing. Callers can therefore read or set Text and Enabled
    ''' without a null check, but a write to an unknown slot lands on that shared control.
    ''' </summary>
    Private ReadOnly Property SourceDisplayBox(ByVal idx As Integer) As TextBox
        Get
            If _sourceDisplayBoxes.ContainsKey(idx) = True Then
                Return DirectCast(_sourceDisplayBoxes(idx), TextBox)
            Else
                Return txtNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The hidden txtFilePath box holds the full source path that the rest of the code reads, and
    ''' it is one of the controls saved to XML.
    ''' </summary>
    Private ReadOnly Property SourcePathBox(ByVal idx As Integer) As TextBox
        Get
            If _sourcePathBoxes.ContainsKey(idx) = True Then
                Return DirectCast(_sourcePathBoxes(idx), TextBox)
            Else
                Return txtNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Shows either a shortened destination path or the DefaultFrequency text, and ValidControlSet
    ''' treats that text as meaning no destination is set.
    ''' </summary>
    Private ReadOnly Property DestinationDisplayBox(ByVal idx As Integer) As TextBox
        Get
            If _destinationDisplayBoxes.ContainsKey(idx) = True Then
                Return DirectCast(_destinationDisplayBoxes(idx), TextBox)
            Else
                Return txtNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The hidden txtToDir box holds the full destination folder path and is saved to XML.
    ''' </summary>
    Private ReadOnly Property DestinationPathBox(ByVal idx As Integer) As TextBox
        Get
            If _destinationPathBoxes.ContainsKey(idx) = True Then
                Return DirectCast(_destinationPathBoxes(idx), TextBox)
            Else
                Return txtNothing
            End If
        End Get
    End Property

    Private ReadOnly Property BrowseFileButton(ByVal idx As Integer) As Button
        Get
            If _browseFileButtons.ContainsKey(idx) = True Then
                Return DirectCast(_browseFileButtons(idx), Button)
            Else
                Return btnNothing
            End If
        End Get
    End Property

    Private ReadOnly Property ClearFileButton(ByVal idx As Integer) As Button
        Get
            If _clearFileButtons.ContainsKey(idx) = True Then
                Return DirectCast(_clearFileButtons(idx), Button)
            Else
                Return btnNothing
            End If
        End Get
    End Property

    Private ReadOnly Property BrowseDirButton(ByVal idx As Integer) As Button
        Get
            If _browseDirButtons.ContainsKey(idx) = True Then
                Return DirectCast(_browseDirButtons(idx), Button)
            Else
                Return btnNothing
            End If
        End Get
    End Property

    Private ReadOnly Property RunNowButton(ByVal idx As Integer) As Button
        Get
            If _runNowButtons.ContainsKey(idx) = True Then
                Return DirectCast(_runNowButtons(idx), Button)
            Else
                Return btnNothing
            End If
        End Get
    End Property

    Private ReadOnly Property ActionCombo(ByVal idx As Integer) As ComboBox
        Get
            If _actionTable.ContainsKey(idx) = True Then
                Return DirectCast(_actionTable(idx), ComboBox)
            Else
                Return cboNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' BackupFile compares this text with the Overwrite constants, and for any other entry it uses
    ''' the text itself as the date format for the copy's name.
    ''' </summary>
    Private ReadOnly Property NamingCombo(ByVal idx As Integer) As ComboBox
        Get
            If _namingCombos.ContainsKey(idx) = True Then
                Return DirectCast(_namingCombos(idx), ComboBox)
            Else
                Return cboNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Lists the _backupDirectories entries. Index 0 means the slot has no schedule.
    ''' </summary>
    Private ReadOnly Property IntervalCombo(ByVal idx As Integer) As ComboBox
        Get
            If _intervalCombos.ContainsKey(idx) = True Then
                Return DirectCast(_intervalCombos(idx), ComboBox)
            Else
                Return cboNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the source file's last write time at the most recent copy, as DateFormatFileSave text,
    ''' and FileIsNew compares against it.
    ''' </summary>
    Private ReadOnly Property GetDateTextBox(ByVal idx As Integer) As TextBox
        Get
            If _dateTextBoxes.ContainsKey(idx) = True Then
                Return DirectCast(_dateTextBoxes(idx), TextBox)
            Else
                Return txtNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the source size in bytes at the most recent copy.
    ''' </summary>
    Private ReadOnly Property GetSizeTextBox(ByVal idx As Integer) As TextBox
        Get
            If _sizeTextBoxes.ContainsKey(idx) = True Then
                Return DirectCast(_sizeTextBoxes(idx), TextBox)
            Else
                Return txtNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the number that the numbered naming scheme in BackupFile starts counting from.
    ''' </summary>
    Private ReadOnly Property GetVersionTextBox(ByVal idx As Integer) As TextBox
        Get
            If _versionTextBoxes.ContainsKey(idx) = True Then
                Return DirectCast(_versionTextBoxes(idx), TextBox)
            Else
                Return txtNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Shows the source file name for the slot, and the success message in RunNowClick reads it.
    ''' </summary>
    Private ReadOnly Property FileNameLabel(ByVal idx As Integer) As Label
        Get
            If _fileNameLabels.ContainsKey(idx) = True Then
                Return DirectCast(_fileNameLabels(idx), Label)
            Else
                Return lblNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' A slot is complete only with a source path, an existing destination folder whose display box
    ''' does not show the DefaultFrequency text, and an interval other than entry 0. The source
    ''' file's existence is not checked here.
    ''' </summary>
    Private ReadOnly Property ValidControlSet(ByVal idx As Integer) As Boolean
        Get
            If SourcePathBox(idx).Text = "" Then Return False
            If DestinationPathBox(idx).Text = "" Then Return False
            If DestinationDisplayBox(idx).Text = DefaultFrequency Then Return False
            If Directory.Exists(DestinationPathBox(idx).Text) = False Then Return False
            If IntervalCombo(idx).SelectedIndex = 0 Then Return False
            Return True
        End Get
    End Property

    Private ReadOnly Property FileIsNew(ByVal idx As Integer) As Boolean
        Get
            'Used to see if we need to back this thing up right now.
            If ValidControlSet(idx) = False Then Return False
            Dim LWT As Date = File.GetLastWriteTime(SourcePathBox(idx).Text)
            Dim FI As New FileInfo(SourcePathBox(idx).Text)
            Dim size As Long = FI.Length
            If IsDate(GetDateTextBox(idx).Text) = False Then 'Different machines could store different date formats here, so just set far enough in the past that we force an attempted save to see if we get a better date format next round
                GetDateTextBox(idx).Text = Now.AddYears(-5).ToString(DateFormatFileSave)
            End If
            ' An empty or non-numeric stored size becomes 1, so a file of any other size reads as
            ' changed.
            If GetSizeTextBox(idx).Text = "" OrElse IsNumeric(GetSizeTextBox(idx).Text) = False Then GetSizeTextBox(idx).Text = 1
            ' Both tests are needed for an unchanged result. If the stored time is 10:00:00 and
            ' the file was last written at 10:00:00 with a matching size, the difference is 0 and
            ' the result is False. If it was written at 10:00:05, or the size differs, the result
            ' is True.
            If DateDiff(DateInterval.Second, CDate(GetDateTextBox(idx).Text), LWT) <= 0 And size = CLng(GetSizeTextBox(idx).Text) Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Must run before the handlers can act, because they all return early while _initializing is
    ''' set, and the flag is cleared only at the end. By then the combo setup and the XML load have
    ''' already fired their SelectedIndexChanged events without effect.
    ''' </summary>
    Public Sub InitializeForm(ByVal XMLFilePath_ As String)
        _settingsFilePath = XMLFilePath_

        Dim i As Integer
        For i = 0 To _lastSlotIndex
            ' Every control is looked up by name among the form's direct children with the slot
            ' number as suffix, so each index from 0 to _lastSlotIndex needs a full set of these
            ' controls or the Tag assignment fails on Nothing.
            Dim txtItem As TextBox = DirectCast(Me.Controls("txtFileName" & CStr(i)), TextBox)
            txtItem.Tag = i
            _sourceDisplayBoxes.Add(i, txtItem)
            txtItem = DirectCast(Me.Controls("txtFilePath" & CStr(i)), TextBox)
            txtItem.Tag = i
            txtItem.Visible = False
            _sourcePathBoxes.Add(i, txtItem)
            ' Only controls added to _savedControls are persisted: the hidden paths, the date and
            ' size boxes, the label, the three combos, txtLastDir and txtNextBackup.
            _savedControls.Add(txtItem.Name, txtItem)

            txtItem = DirectCast(Me.Controls("txtToDirShort" & CStr(i)), TextBox)
            txtItem.Tag = i
            ' The display box starts with the DefaultFrequency text, which keeps ValidControlSet
            ' False until RefreshSlot shows a real folder.
            txtItem.Text = DefaultFrequency
            _destinationDisplayBoxes.Add(i, txtItem)
            txtItem = DirectCast(Me.Controls("txtToDir" & CStr(i)), TextBox)
            txtItem.Tag = i
            txtItem.Visible = False
            _destinationPathBoxes.Add(i, txtItem)
            _savedControls.Add(txtItem.Name, txtItem)
            txtItem = DirectCast(Me.Controls("txtLastModified" & CStr(i)), TextBox)
            txtItem.Tag = i
            _dateTextBoxes.Add(i, txtItem)
            _savedControls.Add(txtItem.Name, txtItem)
            txtItem = DirectCast(Me.Controls("txtLastFileSize" & CStr(i)), TextBox)
            txtItem.Tag = i
            _sizeTextBoxes.Add(i, txtItem)
            _savedControls.Add(txtItem.Name, txtItem)
            txtItem = DirectCast(Me.Controls("txtFileCount" & CStr(i)), TextBox)
            txtItem.Tag = i
            _versionTextBoxes.Add(i, txtItem)
            Dim lblItem As Label = DirectCast(Me.Controls("lblNextBackup" & CStr(i)), Label)
            lblItem.Tag = i
            _fileNameLabels.Add(i, lblItem)
            _savedControls.Add(lblItem.Name, lblItem)

            Dim btnItem As Button = DirectCast(Me.Controls("btnBrowseFile" & CStr(i)), Button)
            btnItem.Tag = i
            _browseFileButtons.Add(i, btnItem)
            AddHandler btnItem.Click, AddressOf BrowseFileClick
            btnItem = DirectCast(Me.Controls("btnClearFile" & CStr(i)), Button)
            btnItem.Tag = i
            _clearFileButtons.Add(i, btnItem)
            AddHandler btnItem.Click, AddressOf ClearFileClick
            btnItem = DirectCast(Me.Controls("btnBrowseDir" & CStr(i)), Button)
            btnItem.Tag = i
            ' The folder, run and combo controls stay disabled until RefreshSlot finds an existing
            ' source file.
            btnItem.Enabled = False
            _browseDirButtons.Add(i, btnItem)
            AddHandler btnItem.Click, AddressOf BrowseDirClick
            btnItem = DirectCast(Me.Controls("btnBackup" & CStr(i)), Button)
            btnItem.Tag = i
            btnItem.Enabled = False
            _runNowButtons.Add(i, btnItem)
            AddHandler btnItem.Click, AddressOf RunNowClick

            Dim cboItem As ComboBox = DirectCast(Me.Controls("cboAction" & CStr(i)), ComboBox)
            cboItem.Items.Clear()
            ' Action entry 0 is blank and keeps the source. Entry 1, OverwriteNONE, makes
            ' BackupFile delete the source after copying, because that test is SelectedIndex > 0.
            cboItem.Items.Add("")
            cboItem.Items.Add(OverwriteNONE)
            cboItem.SelectedIndex = 0
            cboItem.Tag = i
            cboItem.Enabled = False
            AddHandler cboItem.SelectedIndexChanged, AddressOf ComboSelectionChanged
            _actionTable.Add(i, cboItem)
            _savedControls.Add(cboItem.Name, cboItem)

            cboItem = DirectCast(Me.Controls("cboSuffix" & CStr(i)), ComboBox)
            cboItem.Items.Clear()
            cboItem.Items.Add(OverwriteALL)
            cboItem.Items.Add(OverwriteHOURLY)
            cboItem.Items.Add(OverwriteDAILY)
            cboItem.Items.Add(OverwriteWEEKLY)
            cboItem.Items.Add(OverwriteMONTHLY)
            cboItem.SelectedIndex = 0
            cboItem.Tag = i
            cboItem.Enabled = False
            AddHandler cboItem.SelectedIndexChanged, AddressOf ComboSelectionChanged
            _namingCombos.Add(i, cboItem)
            _savedControls.Add(cboItem.Name, cboItem)

            cboItem = DirectCast(Me.Controls("cboFreq" & CStr(i)), ComboBox)
            cboItem.Items.Clear()
            ' Each interval entry's text is later parsed by ParseIntervalSeconds into a number and
            ' a unit word.
            For n As Integer = 0 To UBound(_backupDirectories)
                Dim j As Integer = cboItem.Items.Add(_backupDirectories(n))
            Next
            cboItem.SelectedIndex = 0
            cboItem.Tag = i
            cboItem.Enabled = False
            AddHandler cboItem.SelectedIndexChanged, AddressOf IntervalTextChanged
            _intervalCombos.Add(i, cboItem)
            _savedControls.Add(cboItem.Name, cboItem)

        Next
        _savedControls.Add(Me.txtLastDir.Name, txtLastDir)
        _savedControls.Add(Me.txtNextBackup.Name, txtNextBackup)

        ' Only controls registered in _savedControls by name are read from and written to the XML
        ' file. The visible path boxes, the version boxes and the buttons are not registered.
        ReadFormControlsFromXML(_settingsFilePath, _savedControls, NameOf(frmAutoFileBackup), "")

        For i = 0 To _lastSlotIndex
            ' Every slot first gets a time two days in the past, so a missing or unreadable saved
            ' list still leaves each slot with a time that has already passed.
            _nextBackupTimes(i) = Now.AddDays(-2)
        Next

        If txtNextBackup.Text <> "" Then
            Dim timelist() As String
            Try
                ' Entries are assigned in order until one fails. With a saved list of three times
                ' for ten slots, slots 0 to 2 get their saved times, reading index 3 throws, the
                ' empty Catch swallows the error, and slots 3 to 9 keep the two-days-ago default.
                ' A text that CDate cannot read stops the loop in the same way.
                timelist = Split(txtNextBackup.Text, "|")
                For i = 0 To _lastSlotIndex
                    _nextBackupTimes(i) = CDate(timelist(i))
                Next
            Catch ex As Exception

            End Try
        End If

        For i = 0 To _lastSlotIndex
            ' ResetSlot runs after the XML load and overwrites the loaded date and size with five
            ' years ago and 0. FileIsNew therefore reports a file that is nonempty, or written in
            ' the last five years, as changed on the first check.
            ResetSlot(i)
            RefreshSlot(i)
            _intervalSeconds(i) = ParseIntervalSeconds(i)
        Next

        ' Falls back to the user's Documents folder when the remembered browse folder is empty or
        ' no longer exists.
        If txtLastDir.Text = "" OrElse Directory.Exists(txtLastDir.Text) = False Then txtLastDir.Text = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        UpdateTimer()
        _initializing = False
    End Sub

    ''' <summary>
    ''' Clears what is recorded about the last copy (size 0, a date five years back, numbering from
    ''' 1, a blank label), so the next FileIsNew check sees the file as changed. The Integer values
    ''' are stored as text through implicit conversion.
    ''' </summary>
    Private Sub ResetSlot(ByVal idx As Integer)
        ' The limit 0 to 9 is fixed here and in the other slot methods, apart from the loops,
        ' which use _lastSlotIndex.
        If idx < 0 Or idx > 9 Then Exit Sub
        GetSizeTextBox(idx).Text = 0
        GetDateTextBox(idx).Text = Now.AddYears(-5).ToString(DateFormatFileSave)
        GetVersionTextBox(idx).Text = 1
        FileNameLabel(idx).Text = ""
    End Sub

    ''' <summary>
    ''' Returns -1 for an incomplete slot or an out-of-range index. Callers treat a non-positive
    ''' result as no schedule.
    ''' </summary>
    Private Function ParseIntervalSeconds(ByVal idx As Integer) As Integer
        If ValidControlSet(idx) = False Then Return -1
        If idx < 0 Or idx > 9 Then Return -1
        ' The count comes from the combo text through RemoveIllegalCharacters with a digit list,
        ' then is scaled by the unit word found in the text. Hours are checked before days and
        ' weeks, and text with no unit keeps the bare number. Example: 3 with TimeHours gives 10800,
        ' with TimeDays 259200, with TimeWeeks 1814400.
        Dim iRetVal As Integer = RemoveIllegalCharacters(IntervalCombo(idx).Text, "0123456789")
        If IntervalCombo(idx).Text.Contains(TimeHours) Then
            iRetVal = iRetVal * 60 * 60
        ElseIf IntervalCombo(idx).Text.Contains(TimeDays) Then
            iRetVal = iRetVal * 60 * 60 * 24
        ElseIf IntervalCombo(idx).Text.Contains(TimeWeeks) Then
            ' The arithmetic is checked Integer math, so a week count above 3550 (3551 × 604800
            ' exceeds 2147483647) throws OverflowException.
            iRetVal = iRetVal * 60 * 60 * 24 * 7
        End If
        Return iRetVal
    End Function

#Region " Form Manipulation "

    ''' <summary>
    ''' Brings one slot's controls in line with its hidden paths. With no existing source file,
    ''' every control except the file browse button is disabled and the interval goes back to entry
    ''' 0. With a source file, all controls are enabled and the destination is shown shortened or
    ''' flagged.
    ''' </summary>
    Private Sub RefreshSlot(ByVal idx As Integer)
        If idx < 0 Or idx > 9 Then Exit Sub
        If SourcePathBox(idx).Text = "" OrElse File.Exists(SourcePathBox(idx).Text) = False Then
            FileNameLabel(idx).Text = ""
            DestinationDisplayBox(idx).Text = DefaultFrequency
            DestinationDisplayBox(idx).BackColor = System.Drawing.SystemColors.Control
            DestinationDisplayBox(idx).TextAlign = HorizontalAlignment.Center
            ClearFileButton(idx).Enabled = False
            BrowseDirButton(idx).Enabled = False
            ActionCombo(idx).Enabled = False
            NamingCombo(idx).Enabled = False
            IntervalCombo(idx).Enabled = False
            ' This selection change raises IntervalTextChanged, which returns at once because
            ' every shown caller has _initializing or _isUpdating set at this point.
            IntervalCombo(idx).SelectedIndex = 0
            FileNameLabel(idx).Text = ""
            RunNowButton(idx).Enabled = False
            Exit Sub
        End If
        FileNameLabel(idx).Text = IO.Path.GetFileName(SourcePathBox(idx).Text)
        If DestinationPathBox(idx).Text <> "" AndAlso Directory.Exists(DestinationPathBox(idx).Text) = True Then
            'If the text is longer than the box, cut out the middle with a ... similar to what Windows Explorer does
            If DestinationPathBox(idx).Text.Length < 16 Then
                DestinationDisplayBox(idx).Text = DestinationPathBox(idx).Text
            Else
                ' Keeps the first 3 and the last 16 characters. A 20-character path
                ' "C:\abcdefghijklmnopq" becomes "C:\...bcdefghijklmnopq", because Mid from
                ' position 20 − 15 = 5 returns the 16 characters to the end.
                DestinationDisplayBox(idx).Text = Mid(DestinationPathBox(idx).Text, 1, 3) & "..." & Mid(DestinationPathBox(idx).Text, DestinationPathBox(idx).Text.Length - 15)
            End If
            DestinationDisplayBox(idx).TextAlign = HorizontalAlignment.Left
            DestinationDisplayBox(idx).BackColor = System.Drawing.SystemColors.Control
        Else
            DestinationDisplayBox(idx).Text = DefaultFrequency
            DestinationDisplayBox(idx).TextAlign = HorizontalAlignment.Center
            ' A missing or unset destination is marked with a salmon background, but the slot's
            ' controls are still enabled so a folder can be picked.
            DestinationDisplayBox(idx).BackColor = Color.Salmon
        End If
        ClearFileButton(idx).Enabled = True
        BrowseDirButton(idx).Enabled = True
        ActionCombo(idx).Enabled = True
        NamingCombo(idx).Enabled = True
        IntervalCombo(idx).Enabled = True
        RunNowButton(idx).Enabled = True
    End Sub

    ''' <summary>
    ''' Copies one slot's source file into its destination folder. It returns True on success, or
    ''' False with a reason in sError. Any exception raised from the copy onward is caught and its
    ''' message returned.
    ''' </summary>
    Private Function BackupFile(ByVal idx As Integer, ByRef sError As String) As Boolean
        ' For an out-of-range index the function ends with its default result False and leaves
        ' sError unchanged.
        If idx < 0 Or idx > 9 Then Exit Function
        Dim strFromFilePath As String = SourcePathBox(idx).Text
        Dim strToFolderPath As String = DestinationPathBox(idx).Text
        If strFromFilePath = "" OrElse File.Exists(strFromFilePath) = False Then
            sError = "No file to backup."
            Return False
        End If
        If strToFolderPath = "" OrElse Directory.Exists(strToFolderPath) = False Then
            sError = "Destination folder does not exist or no destination folder selected."
            Return False
        End If
        Dim strCopyPath As String
        Try
            Dim strLastExt As String = IO.Path.GetExtension(SourcePathBox(idx).Text)
            Dim strLastname As String = IO.Path.GetFileNameWithoutExtension(SourcePathBox(idx).Text)

            Select Case NamingCombo(idx).Text
                Case OverwriteALL
                    ' The copy takes the source file name with extension, so every copy lands on
                    ' the same name and replaces the last one. (The slot's label shows the
                    ' countdown once the timer runs, so the name is taken from the source path.)
                    strLastname = IO.Path.GetFileName(SourcePathBox(idx).Text)

                Case OverwriteMONTHLY
                    Dim adjust As Integer = 1
                    ' The numbered scheme starts at the slot's version box value, or at 1 if that
                    ' text is not numeric.
                    If IsNumeric(GetVersionTextBox(idx).Text) Then adjust = CInt(GetVersionTextBox(idx).Text)
                    ' Counts up until the name is free. For "report.txt" starting at 1, with
                    ' "report (1.txt" and "report (2.txt" already present, the copy becomes
                    ' "report (3.txt".
                    Do While File.Exists(strToFolderPath & IO.Path.DirectorySeparatorChar & strLastname & " (" & CStr(adjust) & strLastExt)
                        adjust = adjust + 1
                    Loop
                    strLastname = strLastname & " (" & CStr(adjust) & strLastExt

                Case Else
                    ' The hourly, daily and weekly entries have their own text passed to
                    ' Now.ToString as a custom format, so copies made when that formatted time is
                    ' the same get the same name and the later one replaces the earlier.
                    strLastname = strLastname & " (" & Now.ToString(NamingCombo(idx).Text) & strLastExt

            End Select
            strCopyPath = strToFolderPath & IO.Path.DirectorySeparatorChar & strLastname

            ' Overwrite is True, so a copy with the same name already in the folder is replaced
            ' instead of causing an error.
            IO.File.Copy(strFromFilePath, strCopyPath, True)

            ' The write time and size are recorded once the copy is made, and before the delete
            ' below, so a failed copy leaves the file counted as changed and it is tried again.
            GetDateTextBox(idx).Text = IO.File.GetLastWriteTime(strFromFilePath).ToString(DateFormatFileSave)
            Dim fi As New FileInfo(strFromFilePath)
            GetSizeTextBox(idx).Text = fi.Length

            ' Only the OverwriteNONE action (index 1) removes the source, and only after a
            ' successful copy and record.
            If ActionCombo(idx).SelectedIndex > 0 Then
                IO.File.Delete(strFromFilePath)
            End If

            Return True
        Catch ex As Exception
            sError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs tmrBackup at one-second intervals as soon as any slot passes ValidControlSet, and stops
    ''' it when none does.
    ''' </summary>
    Private Sub UpdateTimer()
        For idx As Integer = 0 To _lastSlotIndex
            If ValidControlSet(idx) = True Then
                tmrBackup.Interval = 1000 '1 Sec
                If tmrBackup.Enabled = False Then tmrBackup.Start()
                Exit Sub
            End If
        Next
        tmrBackup.Stop()
    End Sub

#End Region

#Region " User Entered Events "

    ''' <summary>
    ''' txtNextBackup is rebuilt with exactly one time per slot, joined by "|", which is the form
    ''' InitializeForm splits and reads back with CDate. Times written with DateFormatFileSave must
    ''' be readable by CDate, or the remaining slots fall back to the default when loaded.
    ''' </summary>
    Private Sub SaveSettingsOnClosing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        'Save the XML on close to make sure we always have an on-disk copy of the current backup times
        txtNextBackup.Text = ""
        For i As Integer = 0 To _lastSlotIndex
            If ValidControlSet(i) = True Then
                txtNextBackup.Text = txtNextBackup.Text & IIf(txtNextBackup.Text = "", "", "|") & _nextBackupTimes(i).ToString(DateFormatFileSave)
            Else
                ' Incomplete slots save a time five years back so that their positions in the list
                ' stay aligned.
                txtNextBackup.Text = txtNextBackup.Text & IIf(txtNextBackup.Text = "", "", "|") & Now.AddYears(-5).ToString(DateFormatFileSave)
            End If
        Next
        WriteFormControlsToXML(_settingsFilePath, _savedControls, NameOf(frmAutoFileBackup), "")
        ' While Locked is set, closing is cancelled and the form is only hidden, after the
        ' settings have already been written.
        If Locked Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub BrowseFileClick(ByVal sender As Object, ByVal e As EventArgs)
        If _initializing = True Then Exit Sub
        ' Ignores clicks that come from the shared placeholder button.
        If sender Is btnNothing Then Exit Sub
        ofdOpenFile.Filter = ""
        ofdOpenFile.FileName = ""
        ofdOpenFile.InitialDirectory = txtLastDir.Text
        ofdOpenFile.Title = "File for Auto Backup"

        If ofdOpenFile.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' Tag was set to the slot index in InitializeForm. It is converted implicitly from Object
        ' to Integer.
        Dim idx As Integer = DirectCast(sender, Button).Tag
        SourcePathBox(idx).Text = ofdOpenFile.FileName
        txtLastDir.Text = IO.Path.GetDirectoryName(ofdOpenFile.FileName)
        ' _isUpdating makes the interval handler ignore the combo reset that RefreshSlot may do.
        _isUpdating = True
        ResetSlot(idx)
        RefreshSlot(idx)
        _isUpdating = False
        ' Settings are saved right away so a new choice survives even if the form is not closed
        ' normally.
        WriteFormControlsToXML(_settingsFilePath, _savedControls, NameOf(frmAutoFileBackup), "")
    End Sub

    Private Sub ClearFileClick(ByVal sender As Object, ByVal e As EventArgs)
        If _initializing = True Then Exit Sub
        If sender Is btnNothing Then Exit Sub
        Dim idx As Integer = DirectCast(sender, Button).Tag
        ' An empty source path makes RefreshSlot disable the row and set its interval back to
        ' entry 0.
        SourcePathBox(idx).Text = ""
        _isUpdating = True
        ResetSlot(idx)
        RefreshSlot(idx)
        _isUpdating = False
        WriteFormControlsToXML(_settingsFilePath, _savedControls, NameOf(frmAutoFileBackup), "")
    End Sub

    Private Sub BrowseDirClick(ByVal sender As Object, ByVal e As EventArgs)
        If _initializing = True Then Exit Sub
        If sender Is btnNothing Then Exit Sub
        Dim idx As Integer = DirectCast(sender, Button).Tag
        ' Opens at the slot's current folder if it still exists, and otherwise at the last folder
        ' browsed.
        If DestinationPathBox(idx).Text <> "" AndAlso Directory.Exists(DestinationPathBox(idx).Text) = True Then
            ofdOpenDir.SelectedPath = DestinationPathBox(idx).Text
        Else
            ofdOpenDir.SelectedPath = txtLastDir.Text
        End If
        If ofdOpenDir.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        txtLastDir.Text = ofdOpenDir.SelectedPath
        DestinationPathBox(idx).Text = ofdOpenDir.SelectedPath
        _isUpdating = True
        ResetSlot(idx)
        RefreshSlot(idx)
        ' An interval chosen before the folder was taken as -1; the slot can be scheduled now.
        _intervalSeconds(idx) = ParseIntervalSeconds(idx)
        UpdateTimer()
        _isUpdating = False
        WriteFormControlsToXML(_settingsFilePath, _savedControls, NameOf(frmAutoFileBackup), "")
    End Sub

    ''' <summary>
    ''' Recomputes the slot's interval and schedules its next backup one full interval from now. It
    ''' skips changes made by the form itself while _initializing or _isUpdating is set.
    ''' </summary>
    Private Sub IntervalTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _initializing = True Then Exit Sub
        If _isUpdating = True Then Exit Sub
        If sender Is cboNothing Then Exit Sub
        Dim idx As Integer = DirectCast(sender, ComboBox).Tag
        _isUpdating = True

        _intervalSeconds(idx) = ParseIntervalSeconds(idx)
        ' "2 hours" gives 7200, so the next backup is two hours from now. An incomplete slot gives
        ' -1, which puts its time one second in the past.
        _nextBackupTimes(idx) = Now.AddSeconds(_intervalSeconds(idx))

        ' Resetting the recorded date and size makes the file count as changed at the next check.
        ResetSlot(idx)
        UpdateTimer()
        WriteFormControlsToXML(_settingsFilePath, _savedControls, NameOf(frmAutoFileBackup), "")
        _isUpdating = False
    End Sub

    Private Sub RunNowClick(ByVal sender As Object, ByVal e As EventArgs)
        If _initializing = True Then Exit Sub
        If sender Is cboNothing Then Exit Sub
        Dim idx As Integer = DirectCast(sender, Button).Tag

        If SourcePathBox(idx).Text = "" OrElse File.Exists(SourcePathBox(idx).Text) = False Then
            MsgBox("First Source File must specify an existing file path", MsgBoxStyle.Critical, "File Required")
            Exit Sub
        End If
        If (DestinationPathBox(idx).Text = "" OrElse DestinationDisplayBox(idx).Text = DefaultFrequency OrElse Directory.Exists(DestinationPathBox(idx).Text) = False) Then
            Dim mr As MsgBoxResult = MsgBox("Destination Folder must specify an existing directory path.  This assignment will now be reset to by-hand, ad hoc assignment.", MsgBoxStyle.Critical, "File Required")
            Exit Sub
        End If

        Dim sError As String = ""
        ' A manual run uses the same copy logic as scheduled backups, so it also updates the
        ' recorded date and size and may delete the source.
        Dim bBackedUp = BackupFile(idx, sError)
        If bBackedUp = False Then
            Dim mr As MsgBoxResult = MsgBox("Backup Process Failed: " & sError, MsgBoxStyle.Critical, "File Required")
            Exit Sub
        End If
        'If no error with the backup, reset the next backup if necessary
        If ValidControlSet(idx) = True AndAlso _intervalSeconds(idx) > 0 Then
            ' Pushes the scheduled time back one full interval after a manual copy. An AddSeconds
            ' result outside the Date range throws, and that is caught here.
            Try
                _nextBackupTimes(idx) = Now.AddSeconds(_intervalSeconds(idx))
            Catch ex As Exception
                FileNameLabel(idx).Text = ""
            End Try
        End If

        Dim strMsg As String = "File " & FileNameLabel(idx).Text & " successfully backed up."
        AppState.ShowFormMessage(Me, strMsg)
    End Sub

    ''' <summary>
    ''' A change to the action or naming choice clears the recorded file state through ResetSlot, so
    ''' the file counts as changed at the next check.
    ''' </summary>
    Private Sub ComboSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _initializing = True Then Exit Sub
        If _isUpdating = True Then Exit Sub
        _isUpdating = True
        If sender Is cboNothing Then Exit Sub
        Dim idx As Integer = DirectCast(sender, ComboBox).Tag
        ResetSlot(idx)
        _isUpdating = False
    End Sub

#End Region

End Class
