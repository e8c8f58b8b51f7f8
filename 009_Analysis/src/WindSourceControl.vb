' Hosts the controls for picking a wind source (none, constant, GRIB file or log file) and turns
' them into a WindSourceSettings object through SourceSettings, or sets the chosen kind back
' through SourceKind. Choosing a source radio button runs UpdateSourcePanels, which shows that
' source's panel and refreshes the dependent enables. The log path runs in a fixed order: the
' labels are read first into _routeContext and the combo boxes, and only then does a change of
' timestamp format re-run the trial read. Time shifts are kept only as text in two boxes and are
' converted to and from seconds by the two TimeShiftSeconds properties. Results and errors are
' passed on through the MessagePosted event.
Partial Public Class WindSourceControl

#Region "Properties"

    Public IsReady As Boolean = True
    Dim _isUpdating As Boolean = False

#End Region

#Region "Sources Contants"

    Private Const msgSuccess As StatusReporter.MessageKind = StatusReporter.MessageKind.Success
    Private Const msgWarning As StatusReporter.MessageKind = StatusReporter.MessageKind.Warning
    Private Const msgDebug As StatusReporter.MessageKind = StatusReporter.MessageKind.Debug
    Private Const msgVerbose As StatusReporter.MessageKind = StatusReporter.MessageKind.Verbose
    Private Const msgTrace As StatusReporter.MessageKind = StatusReporter.MessageKind.Trace
    Private Const msgError As StatusReporter.MessageKind = StatusReporter.MessageKind.Error

    Private Const msgProgress As StatusReporter.MessageKind = StatusReporter.MessageKind.Progress
    Private Const msgComplete As StatusReporter.MessageKind = StatusReporter.MessageKind.Complete
    Private Const msgCancel As StatusReporter.MessageKind = StatusReporter.MessageKind.Cancel

#End Region

#Region "Public Variables and Methods"

    ''' <summary>
    ''' Maps each listed control's designer Name to the control and is exposed by ControlsByName.
    ''' Hashtable.Add throws on a duplicate key, so every name added must be unique. The label combo
    ''' boxes and cboHeadingVar are not listed, but their mirroring text boxes are.
    ''' </summary>
    Private _controlsByName As Hashtable = New Hashtable

    Public OutputFileName As String

    Private _routeContext As RouteContext

    Private _firstRefresh As Boolean = True

#End Region

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set before the SelectedIndexChanged handlers are attached below, so building the control
        ' triggers no trial read of a log.
        cboLog_TimestampFormat.SelectedIndex = 0


        ' Radio buttons, value boxes and text boxes are registered per source in turn: constant,
        ' GRIB, log, then the output options.
        _controlsByName.Add(rdbSource_None.Name, rdbSource_None)

        _controlsByName.Add(rdbSource_Constant.Name, rdbSource_Constant)

        _controlsByName.Add(numConst_TWS.Name, numConst_TWS)

        _controlsByName.Add(numConst_TWD.Name, numConst_TWD)


        _controlsByName.Add(rdbSource_Grib.Name, rdbSource_Grib)
        _controlsByName.Add(txtGribFile.Name, txtGribFile)

        _controlsByName.Add(txtGrib_TimeShift.Name, txtGrib_TimeShift)

        _controlsByName.Add(numGrib_TwsCorr.Name, numGrib_TwsCorr)
        _controlsByName.Add(numGrib_TwdCorr.Name, numGrib_TwdCorr)
        _controlsByName.Add(chkGribNullOutOfBounds.Name, chkGribNullOutOfBounds)

        _controlsByName.Add(rdbSource_Log.Name, rdbSource_Log)
        _controlsByName.Add(txtLogFile.Name, txtLogFile)

        _controlsByName.Add(txtLog_DateLabel.Name, txtLog_DateLabel)

        _controlsByName.Add(cboLog_TimestampFormat.Name, cboLog_TimestampFormat)

        _controlsByName.Add(txtLog_TimeShift.Name, txtLog_TimeShift)

        _controlsByName.Add(chkLog_TimeSeparateField.Name, chkLog_TimeSeparateField)

        _controlsByName.Add(txtLog_TimeLabel.Name, txtLog_TimeLabel)

        _controlsByName.Add(txtLog_TwsLabel.Name, txtLog_TwsLabel)

        _controlsByName.Add(txtLog_TwdLabel.Name, txtLog_TwdLabel)


        _controlsByName.Add(chkTWA.Name, chkTWA)

        _controlsByName.Add(txtHeadingVar.Name, txtHeadingVar)

        _controlsByName.Add(txtLabelTWS.Name, txtLabelTWS)
        _controlsByName.Add(txtLabelTWD.Name, txtLabelTWD)
        _controlsByName.Add(txtLabelTWA.Name, txtLabelTWA)

        ' Handlers for one event run in the order they are added. This matters for chkTWA and
        ' cboLog_TimestampFormat below.
        AddHandler btnTryReadLog.Click, AddressOf btnTryReadLog_Click
        AddHandler btnReadVariablesFromLog.Click, AddressOf btnReadVariablesFromLog_Click
        AddHandler btnLog_TimeShiftHelp.Click, AddressOf btnLog_TimeShiftHelp_Click
        AddHandler btnLoadLog.Click, AddressOf btnLoadLog_Click
        AddHandler cboLog_TwdLabel.SelectedIndexChanged, AddressOf LogLabels_SelectedIndexChanged
        AddHandler cboLog_TwsLabel.SelectedIndexChanged, AddressOf LogLabels_SelectedIndexChanged
        AddHandler cboLog_DateLabel.SelectedIndexChanged, AddressOf LogLabels_SelectedIndexChanged
        AddHandler chkLog_TimeSeparateField.CheckedChanged, AddressOf Options_CheckedChanged
        ' The timestamp format handler is added before the label mirror, so a re-read of the log
        ' runs before the label text boxes are refreshed.
        AddHandler cboLog_TimestampFormat.SelectedIndexChanged, AddressOf cboLog_TimestampFormat_SelectedIndexChanged
        AddHandler cboLog_TimestampFormat.SelectedIndexChanged, AddressOf LogLabels_SelectedIndexChanged
        AddHandler cboLog_TimeLabel.SelectedIndexChanged, AddressOf LogLabels_SelectedIndexChanged
        AddHandler btnLog_TimeShift.Click, AddressOf TimeShift_Click
        AddHandler txtLogFile.KeyDown, AddressOf txtLogFile_KeyDown
        AddHandler txtLogFile.MouseDown, AddressOf txtLogFile_MouseDown
        AddHandler numConst_TWD.ValueChanged, AddressOf numConst_TWD_ValueChanged
        ' Options_CheckedChanged is added first, so the TWA controls are enabled before
        ' chkTWA_CheckedChanged fills in the heading variable.
        AddHandler chkTWA.CheckedChanged, AddressOf Options_CheckedChanged
        AddHandler chkTWA.CheckedChanged, AddressOf chkTWA_CheckedChanged
        AddHandler btnGribTimeShiftHelp.Click, AddressOf btnGribTimeShiftHelp_Click
        AddHandler btnTestGribFile.Click, AddressOf btnTestGribFile_Click
        AddHandler btnLoadGribFile.Click, AddressOf btnLoadGribFile_Click
        AddHandler btnGribTimeShift.Click, AddressOf TimeShift_Click
        AddHandler txtGribFile.KeyDown, AddressOf txtGribFile_KeyDown
        AddHandler txtGribFile.MouseDown, AddressOf txtGribFile_MouseDown
        AddHandler rdbSource_Log.CheckedChanged, AddressOf rdbSource_CheckedChanged
        AddHandler rdbSource_None.CheckedChanged, AddressOf rdbSource_CheckedChanged
        AddHandler rdbSource_None.CheckedChanged, AddressOf rdbSource_CheckedChanged
        AddHandler rdbSource_Constant.CheckedChanged, AddressOf rdbSource_CheckedChanged
        AddHandler rdbSource_Grib.CheckedChanged, AddressOf rdbSource_CheckedChanged
        AddHandler btnGribNullOutOfBounds.Click, AddressOf btnGribNullOutOfBounds_Click

    End Sub


    ''' <summary>
    ''' Returns the table itself rather than a copy, so a caller that changes it changes this
    ''' control's map.
    ''' </summary>
    Public ReadOnly Property ControlsByName() As System.Collections.Hashtable
        Get


            Return _controlsByName

        End Get
    End Property


    ''' <summary>
    ''' Get tests the radio buttons in the order Constant, GRIB, Log and falls back to None when
    ''' none of those three is checked.
    ''' </summary>
    Public Property SourceKind() As WindSourceSettings.WindSourceKind
        Get
            If rdbSource_Constant.Checked = True Then
                Return WindSourceSettings.WindSourceKind.Constant
            ElseIf rdbSource_Grib.Checked = True Then
                Return WindSourceSettings.WindSourceKind.GRIB

            ElseIf rdbSource_Log.Checked = True Then
                Return WindSourceSettings.WindSourceKind.Log

            Else
                Return WindSourceSettings.WindSourceKind.None

            End If
        End Get
        Set(value As WindSourceSettings.WindSourceKind)

            ' The flag makes rdbSource_CheckedChanged skip its work while the radio buttons
            ' change. UpdateSourcePanels then runs once, after the new button is checked.
            _isUpdating = True

            Select Case value

                Case Is = WindSourceSettings.WindSourceKind.Constant
                    rdbSource_Constant.Checked = True

                Case Is = WindSourceSettings.WindSourceKind.GRIB
                    rdbSource_Grib.Checked = True

                Case Is = WindSourceSettings.WindSourceKind.Log
                    rdbSource_Log.Checked = True

                Case Else
                    rdbSource_None.Checked = True

            End Select

            ' Runs even if the chosen button was already checked, in which case no CheckedChanged
            ' event fires.
            UpdateSourcePanels()

            _isUpdating = False

        End Set
    End Property


    ''' <summary>
    ''' Builds a new settings object on every read, filling only the fields of the chosen source.
    ''' With None, the output labels and TWA options are left unset.
    ''' </summary>
    Public ReadOnly Property SourceSettings() As WindSourceSettings

        Get


            Dim settings As WindSourceSettings = Nothing

            If rdbSource_None.Checked = True Then
                settings = New WindSourceSettings
                settings.Kind = WindSourceSettings.WindSourceKind.None
            Else

                If rdbSource_Constant.Checked = True Then
                    settings = New WindSourceSettings()
                    settings.Kind = WindSourceSettings.WindSourceKind.Constant

                    settings.ConstantTws = CDbl(numConst_TWS.Value)
                    settings.ConstantTwd = CDbl(numConst_TWD.Value)

                ElseIf rdbSource_Grib.Checked = True Then

                    settings = New WindSourceSettings()
                    settings.Kind = WindSourceSettings.WindSourceKind.GRIB
                    settings.GribFile = txtGribFile.Text
                    settings.GribTimeShift = GribTimeShiftSeconds
                    ' The box value is scaled by 1/100, so 15 in the box is stored as 0.15. The
                    ' direction correction is passed through unscaled.
                    settings.GribTwsCorrection = CDbl(numGrib_TwsCorr.Value / 100)
                    settings.GribTwdCorrection = CDbl(numGrib_TwdCorr.Value)

                    settings.GribNullOutOfBounds = chkGribNullOutOfBounds.Checked

                ElseIf rdbSource_Log.Checked = True Then


                    settings = New WindSourceSettings()
                    settings.Kind = WindSourceSettings.WindSourceKind.Log
                    settings.LogFile = txtLogFile.Text

                    ' The date label serves as a combined date-time field unless the time is
                    ' marked as a separate field.
                    settings.LogSharedDateTime = Not (chkLog_TimeSeparateField.Checked)
                    settings.LogDateTimeLabel = cboLog_DateLabel.Text
                    settings.LogDateLabel = cboLog_DateLabel.Text
                    settings.LogTimeLabel = cboLog_TimeLabel.Text
                    settings.LogTwsLabel = cboLog_TwsLabel.Text
                    settings.LogTwdLabel = cboLog_TwdLabel.Text
                    ' This is the signed total parsed from the time shift text box, not the number
                    ' the dialog last returned.
                    settings.LogTimeShift = LogTimeShiftSeconds

                    ' timestamp format
                    settings.LogTimestampOrder = ValueFormats.Priority.Auto
                    ' The order stays Auto unless the lower-cased format text contains the first
                    ' StringTable entry (day-month-year) or else the second (month-day-year).
                    If cboLog_TimestampFormat.Text.ToLower.Contains(StringTable.GetString(65599)) Then settings.LogTimestampOrder = ValueFormats.Priority.DayMonthYear Else If cboLog_TimestampFormat.Text.ToLower.Contains(StringTable.GetString(65610)) Then settings.LogTimestampOrder = ValueFormats.Priority.MonthDayYear

                End If


                ' Output labels apply to all three real sources, so they are set after the
                ' per-source branch.
                settings.OutputTwsLabel = txtLabelTWS.Text
                settings.OutputTwdLabel = txtLabelTWD.Text

                settings.IncludeTwa = chkTWA.Checked

                ' The TWA label and heading variable are copied only when TWA is included;
                ' otherwise they keep their defaults.
                If settings.IncludeTwa Then
                    settings.OutputTwaLabel = txtLabelTWA.Text
                    settings.HeadingVariable = cboHeadingVar.Text

                End If

            End If

            Return settings
        End Get


    End Property

    ' Grib time shift in seconds
    Private Property GribTimeShiftSeconds() As Integer
        Get
            ' Any exception yields 0, so a malformed box reads as no shift rather than failing
            ' SourceSettings.
            Try

                ' The text is split on the separator string. Each part is then either a sign
                ' marker or a number followed by a unit marker.
                Dim parts() As String = Strings.Split(txtGrib_TimeShift.Text, StringTable.GetString(1187))
                If Not (IsNothing(parts)) AndAlso parts.Length <> 0 Then
                    Dim seconds As Integer = 0
                    Dim sign As Integer = 1

                    For Each part As String In parts
                        If Not (String.IsNullOrEmpty(part)) Then

                            Do While part.Contains(StringTable.GetString(1187))
                                part = part.Replace(StringTable.GetString(1187), "")
                            Loop

                            ' The sign tests come first, so a part holding a sign marker adds only
                            ' its sign, never a number. The last sign marker found applies to the
                            ' whole total.
                            If part.Contains(StringTable.GetString(34723)) Then
                                sign = 1
                            ElseIf part.Contains(StringTable.GetString(21251)) Then
                                sign = -1
                            ElseIf part.Contains(StringTable.GetString(33697)) Then
                                part = part.Replace(StringTable.GetString(33697), "")
                                ' A part that is not numeric once its marker is removed adds
                                ' nothing. An Integer overflow is caught here and skipped, so the
                                ' other parts still count. For example, parts of 2 with the 33679
                                ' marker and 30 with the 33661 marker give 2×3600 + 30×60 = 9000
                                ' seconds.
                                If IsNumeric(part) Then Try : seconds += CInt(part) * 24 * 3600 : Catch ex As Exception : End Try
                            ElseIf part.Contains(StringTable.GetString(33679)) Then
                                part = part.Replace(StringTable.GetString(33679), "")
                                If IsNumeric(part) Then Try : seconds += CInt(part) * 3600 : Catch ex As Exception : End Try
                            ElseIf part.Contains(StringTable.GetString(33661)) Then
                                part = part.Replace(StringTable.GetString(33661), "")
                                If IsNumeric(part) Then Try : seconds += CInt(part) * 60 : Catch ex As Exception : End Try

                            ElseIf part.Contains(StringTable.GetString(33643)) Then
                                part = part.Replace(StringTable.GetString(33643), "")
                                If IsNumeric(part) Then Try : seconds += CInt(part) : Catch ex As Exception : End Try

                            End If
                        End If
                    Next

                    ' The sign multiplies the sum of all parts, so with a minus marker the 9000
                    ' example returns −9000.
                    Return seconds * sign
                End If

                Return 0
            Catch ex As Exception
                Return 0

            End Try
        End Get
        Set(value As Integer)

            ' Works on the absolute value. The sign is written separately as a prefix, and each of
            ' the four counts returned is written with its own suffix.
            Dim seconds As Integer() = ValueFormats.SplitSeconds(Math.Abs(value))


            ' Counts of 0 are left out, so the text holds only the non-zero units in a fixed
            ' order.
            txtGrib_TimeShift.Text = ""

            If seconds(0) > 0 Then txtGrib_TimeShift.Text &= CStr(seconds(0)) & StringTable.GetString(34830)
            If seconds(1) > 0 Then txtGrib_TimeShift.Text &= CStr(seconds(1)) & StringTable.GetString(34835)
            If seconds(2) > 0 Then txtGrib_TimeShift.Text &= CStr(seconds(2)) & StringTable.GetString(34840)
            If seconds(3) > 0 Then txtGrib_TimeShift.Text &= CStr(seconds(3)) & StringTable.GetString(34845)

            ' A zero shift leaves the box empty after the four tests, so the fixed zero text is
            ' shown instead of a bare sign.
            If txtGrib_TimeShift.Text = "" Then
                txtGrib_TimeShift.Text = StringTable.GetString(44530)
            Else

                ' The sign marker and separator are put in front, in the form the getter splits
                ' apart again. A value of 0 never gets here.
                txtGrib_TimeShift.Text = IIf(value >= 0, StringTable.GetString(34723), StringTable.GetString(21251)) & StringTable.GetString(1187) & txtGrib_TimeShift.Text

            End If
        End Set
    End Property

    ' Log time shift in seconds
    Private Property LogTimeShiftSeconds() As Integer
        Get
            ' Parses the same way as GribTimeShiftSeconds, but returns 0 at once when the split
            ' gives no parts. Any exception also yields 0.
            Try


                Dim parts() As String = Strings.Split(txtLog_TimeShift.Text, StringTable.GetString(1187))
                If IsNothing(parts) OrElse parts.Length = 0 Then Return 0

                Dim seconds As Integer = 0
                Dim sign As Integer = 1

                For Each part As String In parts
                    If Not (String.IsNullOrEmpty(part)) Then

                        Do While part.Contains(StringTable.GetString(1187))
                            part = part.Replace(StringTable.GetString(1187), "")
                        Loop

                        If part.Contains(StringTable.GetString(34723)) Then
                            sign = 1
                        ElseIf part.Contains(StringTable.GetString(21251)) Then
                            sign = -1
                        ElseIf part.Contains(StringTable.GetString(33697)) Then
                            part = part.Replace(StringTable.GetString(33697), "")
                            If IsNumeric(part) Then Try : seconds += CInt(part) * 24 * 3600 : Catch ex As Exception : End Try
                        ElseIf part.Contains(StringTable.GetString(33679)) Then
                            part = part.Replace(StringTable.GetString(33679), "")
                            If IsNumeric(part) Then Try : seconds += CInt(part) * 3600 : Catch ex As Exception : End Try
                        ElseIf part.Contains(StringTable.GetString(33661)) Then
                            part = part.Replace(StringTable.GetString(33661), "")
                            If IsNumeric(part) Then Try : seconds += CInt(part) * 60 : Catch ex As Exception : End Try

                        ElseIf part.Contains(StringTable.GetString(33643)) Then
                            part = part.Replace(StringTable.GetString(33643), "")
                            If IsNumeric(part) Then Try : seconds += CInt(part) : Catch ex As Exception : End Try
                        End If
                    End If
                Next

                Return seconds * sign

            Catch ex As Exception
                Return 0

            End Try
        End Get
        Set(value As Integer)

            ' Mirrors the GRIB setter: four non-zero counts with suffixes, the zero text when all
            ' are 0, and otherwise a sign prefix chosen by value >= 0.
            Dim seconds As Integer() = ValueFormats.SplitSeconds(Math.Abs(value))

            txtLog_TimeShift.Text = ""

            If seconds(0) > 0 Then txtLog_TimeShift.Text &= CStr(seconds(0)) & StringTable.GetString(34830)
            If seconds(1) > 0 Then txtLog_TimeShift.Text &= CStr(seconds(1)) & StringTable.GetString(34835)
            If seconds(2) > 0 Then txtLog_TimeShift.Text &= CStr(seconds(2)) & StringTable.GetString(34840)
            If seconds(3) > 0 Then txtLog_TimeShift.Text &= CStr(seconds(3)) & StringTable.GetString(34845)


            If txtLog_TimeShift.Text = "" Then
                txtLog_TimeShift.Text = StringTable.GetString(44530)
            Else

                txtLog_TimeShift.Text = IIf(value >= 0, StringTable.GetString(34723), StringTable.GetString(21251)) & StringTable.GetString(1187) & txtLog_TimeShift.Text

            End If

        End Set
    End Property

#Region "Events"

    Public Delegate Sub CompletedHandler()
    ''' <summary>
    ''' msgtype is an Integer, so PostMessage passes the StatusReporter.MessageKind value as its
    ''' number.
    ''' </summary>
    Public Delegate Sub MessageHandler(msg As String, msgtype As Integer)
    Public Delegate Sub ProgressHandler(current As Integer, total As Integer)

    Public Event Completed As CompletedHandler
    Public Event MessagePosted As MessageHandler
    Public Event ProgressChanged As ProgressHandler

#End Region


#Region "Handlers"

    ''' <summary>Shows the settings panel of the chosen source; the output labels need a source.</summary>
    Private Sub UpdateSourcePanels()
        pnlConstant.Visible = rdbSource_Constant.Checked
        pnlGrib.Visible = rdbSource_Grib.Checked
        pnlLog.Visible = rdbSource_Log.Checked
        ' Output options stay disabled while no source is chosen, matching SourceSettings, which
        ' fills them only for a real source.
        pnlOutputOptions.Enabled = Not rdbSource_None.Checked
        chkLog_TimeSeparateField_Apply()
    End Sub

    Private Sub chkLog_TimeSeparateField_Apply()
        ' Time label controls follow the separate-field check box. The TWA label and heading
        ' controls follow chkTWA, since both check boxes share this method.
        cboLog_TimeLabel.Enabled = chkLog_TimeSeparateField.Checked
        txtLog_TimeLabel.Enabled = chkLog_TimeSeparateField.Checked
        txtLabelTWA.Enabled = chkTWA.Checked
        cboHeadingVar.Enabled = chkTWA.Checked
        txtHeadingVar.Enabled = chkTWA.Checked
    End Sub

    Private Sub PostMessage(ByVal msg As String, ByVal kind As StatusReporter.MessageKind)
        ' Raised with no subscriber check, which RaiseEvent allows; with no handler attached, the
        ' message is dropped.
        RaiseEvent MessagePosted(msg, kind)
    End Sub

    Private Sub rdbSource_CheckedChanged(sender As Object, e As EventArgs)
        ' Skipped while the SourceKind setter is switching buttons; the setter refreshes the
        ' panels itself afterwards.
        If _isUpdating Then Return
        UpdateSourcePanels()
    End Sub

    Private Sub Options_CheckedChanged(sender As Object, e As EventArgs)
        chkLog_TimeSeparateField_Apply()
    End Sub

    Private Sub chkTWA_CheckedChanged(sender As Object, e As EventArgs)
        ' When TWA is turned on with no heading chosen, the first listed variable is selected, if
        ' there is one.
        If chkTWA.Checked AndAlso cboHeadingVar.Text = "" AndAlso cboHeadingVar.Items.Count > 0 Then cboHeadingVar.SelectedIndex = 0
        ' The text box keeps the heading choice, because cboHeadingVar itself is not in
        ' _controlsByName.
        txtHeadingVar.Text = cboHeadingVar.Text
    End Sub

    ''' <summary>360° is north again.</summary>
    Private Sub numConst_TWD_ValueChanged(sender As Object, e As EventArgs)
        ' Setting Value here raises ValueChanged again, but 0 is below 360, so that second call
        ' stops. For example, 360 becomes 0.
        If numConst_TWD.Value >= 360 Then numConst_TWD.Value = 0
    End Sub

    ''' <summary>Each label box is kept in its text box, which the settings files store.</summary>
    Private Sub LogLabels_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' All four boxes are copied whichever combo box changed, so every text box matches its
        ' combo box after any label change.
        txtLog_DateLabel.Text = cboLog_DateLabel.Text
        txtLog_TimeLabel.Text = cboLog_TimeLabel.Text
        txtLog_TwsLabel.Text = cboLog_TwsLabel.Text
        txtLog_TwdLabel.Text = cboLog_TwdLabel.Text
    End Sub

    Private Sub cboLog_TimestampFormat_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' _routeContext is set only once labels have been read, so a format change before that
        ' triggers no trial read.
        If _routeContext IsNot Nothing Then btnTryReadLog_Click(sender, e)
    End Sub

    ''' <summary>True when the file the text box names exists; otherwise the box is flagged with the text given.</summary>
    Private Function FileFound(ByVal txt As TextBox, ByVal missing As String) As Boolean
        Dim found As Boolean = IO.File.Exists(txt.Text)
        ' An empty string clears the ErrorProvider mark, so a box flagged earlier is cleared once
        ' its file is found.
        epErrorProvider.SetError(txt, If(found, "", missing))
        Return found
    End Function

    ''' <summary>Puts the file picked in the open dialog in the text box; False when none is picked.</summary>
    Private Function PickFile(ByVal txt As TextBox) As Boolean
        ' A cancelled dialog leaves the text box unchanged and returns False, so the callers skip
        ' their follow-up read.
        If ofdOpenFile.ShowDialog(Me) <> DialogResult.OK Then Return False
        txt.Text = ofdOpenFile.FileName
        Return True
    End Function

    ''' <summary>Offers the wind log's labels in the label boxes, each set to the label its text box holds.</summary>
    Private Sub btnReadVariablesFromLog_Click(sender As Object, e As EventArgs)
        If Not FileFound(txtLogFile, "No wind log") Then Return
        ' A new context replaces any earlier one on each read, tying later format-change trial
        ' reads to this file.
        _routeContext = New RouteContext
        _routeContext.InputFile = txtLogFile.Text
        _routeContext.Labels = CleanerRunner.ReadLabels(txtLogFile.Text)
        ' Each combo box is paired with the text box that mirrors it, so all four are refilled in
        ' the same way.
        For Each pair In New Object()() {New Object() {cboLog_DateLabel, txtLog_DateLabel}, New Object() {cboLog_TimeLabel, txtLog_TimeLabel}, New Object() {cboLog_TwsLabel, txtLog_TwsLabel}, New Object() {cboLog_TwdLabel, txtLog_TwdLabel}}
            Dim cbo As ComboBox = CType(pair(0), ComboBox)
            Dim txt As TextBox = CType(pair(1), TextBox)
            ' Saved before the list is cleared, because clearing or selecting fires
            ' LogLabels_SelectedIndexChanged, which overwrites the text boxes from the combo
            ' boxes.
            Dim keep As String = txt.Text
            cbo.Items.Clear()
            cbo.Items.AddRange(_routeContext.Labels.ToArray)
            ' A stored label missing from the new file gives IndexOf −1, which leaves the combo
            ' box with no selection.
            cbo.SelectedIndex = cbo.Items.IndexOf(keep)
        Next
    End Sub

    ''' <summary>Reads the wind log with the settings made and tells how many samples it gives.</summary>
    Private Sub btnTryReadLog_Click(sender As Object, e As EventArgs)
        Try
            Dim runner As New CleanerRunner
            ' Builds the settings from the current controls. The check below stops the read when
            ' Log is not the chosen source, which happens when the format box changes under
            ' another source.
            runner.Wind = Me.SourceSettings
            If runner.Wind.Kind <> WindSourceSettings.WindSourceKind.Log Then Return
            ' Any failure in building or reading is shown in txtLogInfo and posted as an error
            ' instead of propagating to the UI event.
            Dim count As Integer = runner.LoadWindLog()
            txtLogInfo.Text = count & " wind samples read"
            PostMessage(txtLogInfo.Text, msgSuccess)
        Catch ex As Exception
            txtLogInfo.Text = ex.Message
            PostMessage(ex.Message, msgError)
        End Try
    End Sub

    Private Sub btnLoadLog_Click(sender As Object, e As EventArgs)
        ' After a file is picked, its labels are read at once, as they would be with Enter or the
        ' read button.
        If PickFile(txtLogFile) Then btnReadVariablesFromLog_Click(sender, e)
    End Sub

    Private Sub txtLogFile_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then btnReadVariablesFromLog_Click(sender, e)
    End Sub

    Private Sub txtLogFile_MouseDown(sender As Object, e As MouseEventArgs)
        ' Clicks = 2 marks a double click, which opens the file picker.
        If e.Clicks = 2 Then btnLoadLog_Click(sender, e)
    End Sub

    Private Sub btnTestGribFile_Click(sender As Object, e As EventArgs)
        If Not FileFound(txtGribFile, "No GRIB file") Then Return
        ' Runs only when the file exists; the info text is both shown and posted as a success
        ' message.
        txtGribInfo.Text = CleanerRunner.GribInfo(txtGribFile.Text)
        PostMessage(txtGribInfo.Text, msgSuccess)
    End Sub

    Private Sub btnLoadGribFile_Click(sender As Object, e As EventArgs)
        ' A picked GRIB file is tested at once; a cancelled pick does nothing.
        If PickFile(txtGribFile) Then btnTestGribFile_Click(sender, e)
    End Sub

    Private Sub txtGribFile_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then btnTestGribFile_Click(sender, e)
    End Sub

    Private Sub txtGribFile_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Clicks = 2 Then btnLoadGribFile_Click(sender, e)
    End Sub

    Private Sub btnGribNullOutOfBounds_Click(sender As Object, e As EventArgs)
        ' The message box caption reuses the check box text, so both stay worded alike.
        MessageBox.Show(Me, "Checked: rows outside the GRIB file's time span or area get no wind. Unchecked: they get the wind of the nearest edge.", chkGribNullOutOfBounds.Text)
    End Sub

    ''' <summary>The time shift is entered in the offset dialog.</summary>
    Private Sub TimeShift_Click(sender As Object, e As EventArgs)
        Using dlg As New TimeOffsetDialog
            ' Both time shift buttons share this handler; sender decides which box is read and
            ' written back.
            dlg.OffsetSeconds = If(sender Is btnGribTimeShift, GribTimeShiftSeconds, LogTimeShiftSeconds)
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            ' CInt rounds the dialog's value to whole seconds before the matching setter rewrites
            ' the text box.
            If sender Is btnGribTimeShift Then GribTimeShiftSeconds = CInt(dlg.OffsetSeconds) Else LogTimeShiftSeconds = CInt(dlg.OffsetSeconds)
        End Using
    End Sub

    ''' <summary>The time shift is worked out from two clock readings of one moment.</summary>
    Private Sub btnLog_TimeShiftHelp_Click(sender As Object, e As EventArgs)
        Using dlg As New IntervalDialog
            ' The result replaces the log shift outright; a cancelled dialog leaves it unchanged.
            If dlg.ShowDialog(Me) = DialogResult.OK Then LogTimeShiftSeconds = CInt(dlg.DurationSeconds)
        End Using
    End Sub

    Private Sub btnGribTimeShiftHelp_Click(sender As Object, e As EventArgs)
        Using dlg As New IntervalDialog
            ' Same as the log helper but writes the GRIB shift; the interval becomes the new shift
            ' in full.
            If dlg.ShowDialog(Me) = DialogResult.OK Then GribTimeShiftSeconds = CInt(dlg.DurationSeconds)
        End Using
    End Sub

#End Region

End Class
