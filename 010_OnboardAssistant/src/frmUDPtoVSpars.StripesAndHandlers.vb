' Maps the ten stripe rows to their designer controls by slot number and prepares those rows. It
' also handles the form's events: closing, visibility, the message pane, the variable-mapping
' grid, stream start and stop, and the send timer. Incoming VSpars lines go through
' ProcessVSparsData, which validates them, can append them to a log file, and matches them against
' the stripe sets to forward values over UDP to DfW and iDataNet, updating each row's display
' through thread-marshalling updaters. ParseUDPData fills _scaledValues by label from key/value
' text. Settings are saved through WriteFormControlsToXML using _lookupTable, which
' InitStripeToDfWControls fills, so that method must run before any save.
Option Strict On
Option Explicit On

Imports System.IO
Imports AppCore
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class frmUDPtoVSpars
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the stripe-number combobox for slot 1 to 10. Any other value gives Nothing, so
    ''' callers must check the result before use.
    ''' </summary>
    Private Function fStripeNumCombobox(ByVal prop As Integer) As ComboBox
        Select Case prop
            Case 1
                Return cboStripeNum1
            Case 2
                Return cboStripeNum2
            Case 3
                Return cboStripeNum3
            Case 4
                Return cboStripeNum4
            Case 5
                Return cboStripeNum5
            Case 6
                Return cboStripeNum6
            Case 7
                Return cboStripeNum7
            Case 8
                Return cboStripeNum8
            Case 9
                Return cboStripeNum9
            Case 10
                Return cboStripeNum10
            Case Else
                Return Nothing
        End Select
    End Function

    Private Function fStripeDataCombobox(ByVal prop As Integer) As ComboBox
        Select Case prop
            Case 1
                Return cboStripeData1
            Case 2
                Return cboStripeData2
            Case 3
                Return cboStripeData3
            Case 4
                Return cboStripeData4
            Case 5
                Return cboStripeData5
            Case 6
                Return cboStripeData6
            Case 7
                Return cboStripeData7
            Case 8
                Return cboStripeData8
            Case 9
                Return cboStripeData9
            Case 10
                Return cboStripeData10
            Case Else
                Return Nothing
        End Select
    End Function

    Private Function fStripeDataNumUpDown(ByVal prop As Integer) As NumericUpDown
        '---------------------------------------------------------------
        'Description: Convert a prop number to the appropriate numupdown 
        '---------------------------------------------------------------
        Select Case prop
            Case 1
                Return numJVars1
            Case 2
                Return numJVars2
            Case 3
                Return numJVars3
            Case 4
                Return numJVars4
            Case 5
                Return numJVars5
            Case 6
                Return numJVars6
            Case 7
                Return numJVars7
            Case 8
                Return numJVars8
            Case 9
                Return numJVars9
            Case 10
                Return numJVars10
            ' Out-of-range slots give Nothing; UpdateStripeToDfWDisplay depends on this to ignore
            ' an invalid row index.
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Writes a forwarded stripe value into the row's numJVars control. It can be called from a
    ''' thread other than the UI thread: when InvokeRequired is true, it calls itself again on the
    ''' control's thread through Invoke, with the same index and text.
    ''' </summary>
    Private Sub UpdateStripeToDfWDisplay(ByVal index As Integer, ByVal str As String)

        ' A row index outside 1 to 10 maps to Nothing, so the call ends without effect.
        If IsNothing(fStripeDataNumUpDown(index)) Then Return
        If fStripeDataNumUpDown(index).InvokeRequired Then
            Dim d As New ehUpdateStripeToDfWDisplay(AddressOf UpdateStripeToDfWDisplay)
            ' Invoke is synchronous. Any exception it raises, for example when the form's handle
            ' is already gone, is caught and discarded, and the value is simply not shown.
            Try
                Dim result As Object = fStripeDataNumUpDown(index).Invoke(d, New Object() {index, str})
            Catch ex As Exception

            End Try
        Else
            fStripeDataNumUpDown(index).Text = str
        End If

    End Sub

    ''' <summary>
    ''' Prepares all ten stripe rows. For each row it writes the placeholder text into the value
    ''' box, clears the checkbox and wires it, and fills the three disabled comboboxes: sail type,
    ''' stripe number 1 to 5, and the stripe property from _stripeLabels. It then registers five
    ''' controls per row in _lookupTable under their Name, so they are saved with the form settings.
    ''' </summary>
    Private Sub InitStripeToDfWControls()

        Dim i As Integer

        For i = 1 To 10
            fStripeVariableDfWTextBox(i).Text = StringTable.ToEnglish(1311)
            fStripeToDfWCheckBox(i).Checked = False
            ' Tag holds the row number, because all ten checkboxes share one CheckedChanged
            ' handler.
            fStripeToDfWCheckBox(i).Tag = i
            AddHandler fStripeToDfWCheckBox(i).CheckedChanged, AddressOf OnAutoTriggerSailChecked


            fStripeVariableDfWCombobox(i).Enabled = False
            fStripeVariableDfWCombobox(i).Items.Clear()
            ' These three entries are the same strings that ProcessVSparsData normalises field 3
            ' to. Any incoming sail type other than the first two is replaced by the third entry,
            ' so a row set to the third entry matches every other sail type.
            fStripeVariableDfWCombobox(i).Items.Add(StringTable.ToEnglish(82391))
            Dim indexALL As Integer = fStripeVariableDfWCombobox(i).Items.Add(StringTable.ToEnglish(14730))
            Dim index As Integer = fStripeVariableDfWCombobox(i).Items.Add(StringTable.ToEnglish(60304))
            ' Selects the first sail-type entry by default.
            fStripeVariableDfWCombobox(i).SelectedIndex = 0

            fStripeToiDataNetCheckBox(i).Enabled = False
            fStripeToiDataNetCheckBox(i).Items.Clear()
            Dim j As Integer
            For j = 1 To 5
                Dim index2 As Integer = fStripeToiDataNetCheckBox(i).Items.Add(CStr(j))
            Next j
            ' Index 0 selects the text "1", since the items are added as the strings 1 to 5.
            fStripeToiDataNetCheckBox(i).SelectedIndex = 0

            fStripeVariableiDataNetTextBox(i).Enabled = False
            fStripeVariableiDataNetTextBox(i).Items.Clear()
            Dim k As Integer

            ' One entry per element of _stripeLabels, in the same order. Setting SelectedIndex to
            ' 0 below requires _stripeLabels to have at least one element, otherwise the combobox
            ' throws ArgumentOutOfRangeException.
            For k = 0 To UBound(_stripeLabels)
                Dim index3 As Integer = fStripeVariableiDataNetTextBox(i).Items.Add(_stripeLabels(k))
            Next k
            fStripeVariableiDataNetTextBox(i).SelectedIndex = 0

            ' Each Name becomes a key for WriteFormControlsToXML, which runs on close, on apply
            ' and on stream start.
            Call _lookupTable.Add(fStripeToDfWCheckBox(i).Name, fStripeToDfWCheckBox(i))
            Call _lookupTable.Add(fStripeVariableDfWCombobox(i).Name, fStripeVariableDfWCombobox(i))
            Call _lookupTable.Add(fStripeToiDataNetCheckBox(i).Name, fStripeToiDataNetCheckBox(i))
            Call _lookupTable.Add(fStripeVariableiDataNetTextBox(i).Name, fStripeVariableiDataNetTextBox(i))
            Call _lookupTable.Add(fStripeHeightToiDataNetNumericUpDown(i).Name, fStripeHeightToiDataNetNumericUpDown(i))

        Next i
    End Sub

    ''' <summary>
    ''' Returns the row's enable checkbox (chkIDN_StripeData) for slots 1 to 10, or Nothing for any
    ''' other value.
    ''' </summary>
    Private Function fStripeToDfWCheckBox(ByVal prop As Integer) As CheckBox
        Select Case prop
            Case 1
                Return chkIDN_StripeData1
            Case 2
                Return chkIDN_StripeData2
            Case 3
                Return chkIDN_StripeData3
            Case 4
                Return chkIDN_StripeData4
            Case 5
                Return chkIDN_StripeData5
            Case 6
                Return chkIDN_StripeData6
            Case 7
                Return chkIDN_StripeData7
            Case 8
                Return chkIDN_StripeData8
            Case 9
                Return chkIDN_StripeData9
            Case 10
                Return chkIDN_StripeData10
            Case Else
                Return Nothing
        End Select
    End Function


    Private Function fStripeVariableDfWTextBox(ByVal prop As Integer) As TextBox
        Select Case prop
            Case 1
                Return txtIDN_VSparsVal1
            Case 2
                Return txtIDN_VSparsVal2
            Case 3
                Return txtIDN_VSparsVal3
            Case 4
                Return txtIDN_VSparsVal4
            Case 5
                Return txtIDN_VSparsVal5
            Case 6
                Return txtIDN_VSparsVal6
            Case 7
                Return txtIDN_VSparsVal7
            Case 8
                Return txtIDN_VSparsVal8
            Case 9
                Return txtIDN_VSparsVal9
            Case 10
                Return txtIDN_VSparsVal10
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns the row's sail-type combobox, which InitStripeToDfWControls fills with the three
    ''' sail-type entries.
    ''' </summary>
    Private Function fStripeVariableDfWCombobox(ByVal prop As Integer) As ComboBox
        Select Case prop
            Case 1
                Return cboIDN_SailType1
            Case 2
                Return cboIDN_SailType2
            Case 3
                Return cboIDN_SailType3
            Case 4
                Return cboIDN_SailType4
            Case 5
                Return cboIDN_SailType5
            Case 6
                Return cboIDN_SailType6
            Case 7
                Return cboIDN_SailType7
            Case 8
                Return cboIDN_SailType8
            Case 9
                Return cboIDN_SailType9
            Case 10
                Return cboIDN_SailType10
            Case Else
                Return Nothing
        End Select
    End Function


    ''' <summary>
    ''' Returns a ComboBox, the row's stripe-number selector, which InitStripeToDfWControls fills
    ''' with 1 to 5.
    ''' </summary>
    Private Function fStripeToiDataNetCheckBox(ByVal prop As Integer) As ComboBox
        Select Case prop
            Case 1
                Return cboIDN_StripeNum1
            Case 2
                Return cboIDN_StripeNum2
            Case 3
                Return cboIDN_StripeNum3
            Case 4
                Return cboIDN_StripeNum4
            Case 5
                Return cboIDN_StripeNum5
            Case 6
                Return cboIDN_StripeNum6
            Case 7
                Return cboIDN_StripeNum7
            Case 8
                Return cboIDN_StripeNum8
            Case 9
                Return cboIDN_StripeNum9
            Case 10
                Return cboIDN_StripeNum10
            Case Else
                Return Nothing
        End Select
    End Function


    ''' <summary>
    ''' Returns a ComboBox, the row's stripe-property selector, which InitStripeToDfWControls fills
    ''' from _stripeLabels.
    ''' </summary>
    Private Function fStripeVariableiDataNetTextBox(ByVal prop As Integer) As ComboBox
        Select Case prop
            Case 1
                Return cboIDN_StripeData1
            Case 2
                Return cboIDN_StripeData2
            Case 3
                Return cboIDN_StripeData3
            Case 4
                Return cboIDN_StripeData4
            Case 5
                Return cboIDN_StripeData5
            Case 6
                Return cboIDN_StripeData6
            Case 7
                Return cboIDN_StripeData7
            Case 8
                Return cboIDN_StripeData8
            Case 9
                Return cboIDN_StripeData9
            Case 10
                Return cboIDN_StripeData10
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns the row's height control. This is also the control that
    ''' UpdateStripeToiDataNetDisplay writes forwarded values into, and it is one of the five
    ''' controls registered for saving.
    ''' </summary>
    Private Function fStripeHeightToiDataNetNumericUpDown(ByVal prop As Integer) As NumericUpDown
        Select Case prop
            Case 1
                Return numIDN_Height1
            Case 2
                Return numIDN_Height2
            Case 3
                Return numIDN_Height3
            Case 4
                Return numIDN_Height4
            Case 5
                Return numIDN_Height5
            Case 6
                Return numIDN_Height6
            Case 7
                Return numIDN_Height7
            Case 8
                Return numIDN_Height8
            Case 9
                Return numIDN_Height9
            Case 10
                Return numIDN_Height10
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Same marshalling pattern as UpdateStripeToDfWDisplay, but it targets the numIDN_Height
    ''' control of the row. Invalid indices are ignored, and Invoke failures are swallowed.
    ''' </summary>
    Private Sub UpdateStripeToiDataNetDisplay(ByVal index As Integer, ByVal str As String)

        If IsNothing(fStripeHeightToiDataNetNumericUpDown(index)) Then Exit Sub
        If fStripeHeightToiDataNetNumericUpDown(index).InvokeRequired Then
            Dim d As New ehUpdateStripeToiDataNetDisplay(AddressOf UpdateStripeToiDataNetDisplay)
            Try
                Dim result As Object = fStripeHeightToiDataNetNumericUpDown(index).Invoke(d, New Object() {index, str})
            Catch ex As Exception

            End Try
        Else
            fStripeHeightToiDataNetNumericUpDown(index).Text = str
        End If

    End Sub

    '---------------------------------------------------------------
#Region "AutoTrigger Properties"
    '---------------------------------------------------------------

#Region "Golden Moments"

    ''' <summary>
    ''' True only when the trigger send mode and the auto-trigger checkbox are both checked. And on
    ''' two Booleans gives a logical and.
    ''' </summary>
    Public ReadOnly Property AutoTrigger() As Boolean
        Get
            Return (rdbSendNMEA_TRIGGERS.Checked And chkAutoTriggerEnabled.Checked)
        End Get
    End Property


    ''' <summary>
    ''' Only assigns the three arguments to fields. It does no other work and does not touch any
    ''' control.
    ''' </summary>
    Public Sub UpdateAutoTriggerData(ByVal awa As Double, ByVal heel As Double, ByVal bsp As Double)
        '--------------------------------------------------------------------
        'Description: Update the most recent AWA, heel, and bsp 
        '--------------------------------------------------------------------
        _awa = awa
        _bspValue = heel
        _boatSpeed = bsp
    End Sub

    ''' <summary>
    ''' _configLoaded is True only for the duration of the Value assignment, so any code that reads
    ''' it during the counter's change events sees True. A count above the control's Maximum makes
    ''' NumericUpDown throw ArgumentOutOfRangeException, which this method does not catch. Because
    ''' it writes to a control directly, it must be called on the UI thread.
    ''' </summary>
    Public Sub IncreaseGoldenMomentCount()
        '-----------------------------------------------------------------
        'Description: Running count of Golden Moments
        '-----------------------------------------------------------------
        _configLoaded = True
        _activeStripeCount += 1
        numAT_GoldenMomentsCounter.Value = _activeStripeCount
        _configLoaded = False
    End Sub

#End Region

    '---------------------------------------------------------------
#End Region
    '---------------------------------------------------------------

    '---------------------------------------------------------------
    'Window handling & controls 
    '---------------------------------------------------------------
    Private Sub frmUDPtoVSpars_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are saved before the Locked test, so they are written even when the close is
        ' cancelled and the form is only hidden.
        Dim strError As String = ""
        Dim blResult As Boolean = modUtilities.WriteFormControlsToXML(_initFile, _lookupTable, StringTable.ToEnglish(82778), strError)

        ' When Locked, closing becomes hiding. Setting Visible to False runs VisibleChanged while
        ' _autoTriggerRunning is still False there, so BringMainToFront is raised.
        If Locked Then e.Cancel = True : Me.Visible = False : Exit Sub

        ' From here on _autoTriggerRunning is True. VisibleChanged, DisplayMessage,
        ' ProcessVSparsData and ParseUDPData all return early when it is set, so no work runs on
        ' half-closed sockets.
        _autoTriggerRunning = True
        ' The send timer is stopped before the sockets close, so no tick can send on a closed
        ' socket.
        tmrSendStream.Stop()

        Call CloseSockets()

    End Sub


    Private Sub frmUDPtoVSpars_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Both flags stop the handler. During a real close, _autoTriggerRunning is already True.
        If _autoRefresh Or _autoTriggerRunning Then Exit Sub   'form is closing 

        If Me.Visible Then
            ' While the form is shown, error-handler output is routed into this form's txtMessage
            ' box.
            Call AppState.ErrorHandler.SetTextBox(txtMessage)
        Else
            RaiseEvent BringMainToFront()
        End If

    End Sub
    '---------------------------------------------------------------
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()
    End Sub

    Private Sub tbcTabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbcTabControl.SelectedIndexChanged
        If _autoRefresh Then Exit Sub

        ' Switching tabs returns the apply button to its normal colour, clearing the Salmon marker
        ' that grid edits set.
        btnApplyChanges.BackColor = System.Drawing.SystemColors.Control

    End Sub

    Private Sub btnResetUDP_Click(sender As Object, e As EventArgs)
        If _autoRefresh Then Exit Sub

        ' Stops the stream, then refreshes the enabled state of the controls to match.
        Call StopStream()
        Call UpdateControlStates()

    End Sub

    ''' <summary>
    ''' The button caption holds the pane state: other methods compare it with the expanded caption
    ''' to decide whether to post messages.
    ''' </summary>
    Private Sub btnShowHideMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowHideMessage.Click

        '------------------------------------------------------------------------------
        'determine if we are expanding or shrinking window
        If btnShowHideMessage.Text = StringTable.ToEnglish(12974) Then
            btnShowHideMessage.Text = StringTable.ToEnglish(12926)
            ' Expanded width is the button's right edge, plus a 15-pixel gap, plus the message box
            ' width. For example, Left 400, Width 30 and a 300-pixel box give 745.
            Me.Width = btnShowHideMessage.Left + btnShowHideMessage.Width + 15 + txtMessage.Width
        Else
            btnShowHideMessage.Text = StringTable.ToEnglish(12974)
            ' Collapsed width is the button's right edge plus 22 pixels, so with Left 400 and
            ' Width 30 the form becomes 452 wide.
            Me.Width = btnShowHideMessage.Left + btnShowHideMessage.Width + 22
        End If

    End Sub

    Private Sub DisplayMessage(ByVal str As String)
        If _autoTriggerRunning Then Exit Sub

        ' A message is posted only when the form is visible, the pane is expanded and Freeze is
        ' unchecked. The text is prefixed with a fixed string-table entry.
        If Me.Visible And (btnShowHideMessage.Text = StringTable.ToEnglish(12926)) And chkFreeze.Checked = False Then _
                Call AppState.ErrorHandler.Message(StringTable.ToEnglish(21074) & str, clErrorHandling.MessageTypeEnum.USER_INFO)

    End Sub

    ''' <summary>
    ''' Handles one VSpars text line. It checks the frame shape, can append a reformatted copy to
    ''' the log file, and forwards the matching stripe values to DfW and iDataNet. It runs only
    ''' while connected, not closing, and with receive enabled. Each stage has its own Try, so a
    ''' failure in logging does not stop forwarding.
    ''' </summary>
    Private Sub ProcessVSparsData(ByVal str As String)
        If _autoTriggerRunning OrElse Not _isConnected OrElse Not chkRcvVSparsData.Checked Then Exit Sub

        Try
            If IsNothing(str) OrElse str = "" Then Exit Sub

            ' The frame must split into at least 16 fields, and field 1 must split into exactly
            ' three header parts.
            Dim fields() As String = Split(str, StringTable.ToEnglish(19329))

            If fields.Length < 16 Then
                ' _frameCount grows only while it is below 100 and is not reset here. After 100
                ' malformed frames, further bad frames are dropped without a warning, even if
                ' earlier ones were not displayed because the pane was hidden.
                If _frameCount < 100 Then
                    If Me.Visible And (btnShowHideMessage.Text = StringTable.ToEnglish(12926)) And chkFreeze.Checked = False Then _
                        Call AppState.ErrorHandler.Message(StringTable.ToEnglish(85403) & str, clErrorHandling.MessageTypeEnum.USER_WARNING)
                    _frameCount += 1
                End If
                Exit Sub
            End If

            Dim header() As String = Split(fields(1), StringTable.ToEnglish(85488))

            If Not header.Length = 3 Then
                If _frameCount < 100 Then
                    If Me.Visible And (btnShowHideMessage.Text = StringTable.ToEnglish(12926)) And chkFreeze.Checked = False Then _
                        Call AppState.ErrorHandler.Message(StringTable.ToEnglish(85491) & str, clErrorHandling.MessageTypeEnum.USER_WARNING)
                    _frameCount += 1
                End If
                Exit Sub
            End If

            If Me.Visible And (btnShowHideMessage.Text = StringTable.ToEnglish(12926)) And chkFreeze.Checked = False Then _
                Call AppState.ErrorHandler.Message(StringTable.ToEnglish(85590) & str, clErrorHandling.MessageTypeEnum.USER_INFO)

            'write the received data to the log file
            If chkLogVSparsData.Checked Then
                ' Joins the three header parts with one separator entry, then adds a second
                ' separator entry and field 2. Fields 3 through the second-to-last follow, each
                ' preceded by the field separator.
                Dim strLine As String = header(0) & StringTable.ToEnglish(85631) & header(1) & StringTable.ToEnglish(85631) & header(2) & StringTable.ToEnglish(19296) & fields(2)

                ' For example, with 16 fields, n runs from 3 to 14, and field 15 is handled
                ' separately below.
                For n As Integer = 3 To UBound(fields) - 1
                    strLine &= StringTable.ToEnglish(19329)
                    ' A field equal to one string-table entry after lowering its case is written
                    ' as an empty column, so the column count stays the same.
                    If fields(n).ToLower() <> StringTable.ToEnglish(85634) Then strLine &= fields(n)
                Next n

                strLine &= StringTable.ToEnglish(19329)
                Try
                    ' Keeps only the text of the last field that comes before the first occurrence
                    ' of the terminator entry.
                    strLine &= Split(fields(UBound(fields)), StringTable.ToEnglish(19317))(0)
                Catch exLine As Exception

                End Try

                Try
                    ' The log file is created through WriteLogFile only when it is missing. Each
                    ' line is then appended with a line-ending entry. Any I/O failure is
                    ' swallowed.
                    If Not File.Exists(_logFilePath) Then Call WriteLogFile()
                    My.Computer.FileSystem.WriteAllText(_logFilePath, strLine & StringTable.ToEnglish(2120), True)

                    If Me.Visible And (btnShowHideMessage.Text = StringTable.ToEnglish(12926)) And chkFreeze.Checked = False Then _
                        Call AppState.ErrorHandler.Message(StringTable.ToEnglish(85641), clErrorHandling.MessageTypeEnum.USER_INFO)
                Catch exLog As Exception

                End Try
            End If

            'forward the stripe data to DfW
            If chkForwardStripesDataDfW.Checked AndAlso Not IsNothing(_primaryStripes) Then
                Try
                    ' Field 3 is the sail type, normalised to the three entries used by the row
                    ' comboboxes. Field 5 is the stripe number.
                    Dim strSailType As String = fields(3)
                    If strSailType <> StringTable.ToEnglish(82391) And strSailType <> StringTable.ToEnglish(14730) Then strSailType = StringTable.ToEnglish(60304)
                    Dim strStripeNum As String = fields(5)

                    For p As Integer = 0 To UBound(_primaryStripes)
                        ' The stripe number is compared numerically through CDbl, so "2" and "2.0"
                        ' both match stripe 2. A non-numeric field 5 throws, and the catch
                        ' abandons the remaining stripes for this frame.
                        If _primaryStripes(p).SailType = strSailType And _primaryStripes(p).StripeNum = CDbl(strStripeNum) Then
                            ' The stripe's Prop is looked up in _stripeLabels, and the entry at
                            ' the same position in _channelIds gives the field column. For
                            ' example, if Prop is the second label and _channelIds(1) is 9, the
                            ' value is read from fields(9). A Prop not in the list gives index -1,
                            ' which throws and is caught.
                            Dim col As Integer = _channelIds(Array.IndexOf(_stripeLabels, _primaryStripes(p).Prop))
                            Dim strValue As String = fields(col)
                            If modUtilities.IsNumeric(strValue) Then
                                ' Each matching stripe sends its own datagram: its jVar, a
                                ' separator, then the value, to the DfW address and port.
                                _dfwSocket.UDP_Send(txtDfWIP.Text, CInt(numDfWPort.Value), CStr(_primaryStripes(p).jVar) & StringTable.ToEnglish(11150) & strValue)
                                Call UpdateStripeToDfWDisplay(_primaryStripes(p).index, strValue)
                            Else
                                ' A non-numeric value is not sent. The row shows the same
                                ' placeholder text that InitStripeToDfWControls writes.
                                Call UpdateStripeToDfWDisplay(_primaryStripes(p).index, StringTable.ToEnglish(1311))
                            End If
                        End If
                    Next p
                Catch exDfW As Exception

                End Try
            End If

            'forward the stripe data to iDataNet
            If chkForwardStripesDataiDataNet.Checked AndAlso Not IsNothing(_previousStripeDataSet) Then
                Try
                    Dim strIDNSailType As String = fields(3)
                    If strIDNSailType <> StringTable.ToEnglish(82391) And strIDNSailType <> StringTable.ToEnglish(14730) Then strIDNSailType = StringTable.ToEnglish(60304)
                    Dim strIDNStripeNum As String = fields(5)
                    ' Unlike the DfW path, all matching values are gathered into one message. The
                    ' message starts with a prefix entry once the first numeric value is found.
                    Dim strMessage As String = ""

                    For q As Integer = 0 To UBound(_previousStripeDataSet)
                        If _previousStripeDataSet(q).SailType = strIDNSailType And _previousStripeDataSet(q).StripeNum = CDbl(strIDNStripeNum) Then
                            Dim colIDN As Integer = _channelIds(Array.IndexOf(_stripeLabels, _previousStripeDataSet(q).Prop))
                            Dim strIDNValue As String = fields(colIDN)
                            If modUtilities.IsNumeric(strIDNValue) Then
                                If strMessage = "" Then strMessage = StringTable.ToEnglish(71961)
                                ' Each value is added as a separator, the short sail type, the
                                ' stripe height, the short property, a separator, and the value.
                                strMessage = strMessage & StringTable.ToEnglish(72154) & _previousStripeDataSet(q).SailTypeShort & _previousStripeDataSet(q).StripeHeight & _previousStripeDataSet(q).PropShort & StringTable.ToEnglish(11150) & strIDNValue.ToString()
                                Call UpdateStripeToiDataNetDisplay(_previousStripeDataSet(q).index, strIDNValue)
                            Else
                                Call UpdateStripeToiDataNetDisplay(_previousStripeDataSet(q).index, StringTable.ToEnglish(1311))
                            End If
                        End If
                    Next q

                    ' The message is sent once, and only if at least one numeric value was found.
                    ' An exception earlier in the loop skips the send for the whole frame.
                    If strMessage <> "" Then _expSocket.UDP_Send(txtiDataNetIP.Text, CInt(numiDataNetPort.Value), strMessage)
                Catch exIDN As Exception

                End Try
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fills _scaledValues from one packet of key/value text, placing each value at the position of
    ''' its key in _labels. It runs only in UDP data mode, while connected and not closing.
    ''' </summary>
    Private Sub ParseUDPData(ByVal str As String)
        If _autoTriggerRunning OrElse Not _isConnected OrElse Not rdbData_UDP.Checked Then Exit Sub

        Try
            If IsNothing(str) OrElse str = "" Then Exit Sub

            Dim i As Integer
            For i = 0 To UBound(_scaledValues)
                ' Every slot is reset to -1 first, so a label missing from this packet reads -1
                ' rather than a stale value.
                _scaledValues(i) = -1.0
            Next i

            ' For example, with _labels = {L0, L1, L2} and a packet that holds only L2 and L0, the
            ' result is {v0, -1, v2}. Keys not in _labels are skipped.
            Dim pairs() As String = Split(str, StringTable.ToEnglish(11150))
            For k As Integer = 0 To UBound(pairs)
                Dim strKey As String = Split(pairs(k), StringTable.ToEnglish(85710))(0)
                If _labels.Contains(strKey) Then
                    Dim index As Integer = Array.IndexOf(_labels, strKey)
                    ' A value that is not numeric, or a pair without its inner separator, throws.
                    ' Pairs handled before the failure keep their values, and later ones stay at
                    ' -1.
                    _scaledValues(index) = CDbl(Split(pairs(k), StringTable.ToEnglish(85710))(1))
                End If
            Next k

            If Me.Visible And (btnShowHideMessage.Text = StringTable.ToEnglish(12926)) And chkFreeze.Checked = False Then _
                Call AppState.ErrorHandler.Message(StringTable.ToEnglish(85713) & str, clErrorHandling.MessageTypeEnum.USER_INFO)

        Catch ex As Exception
            _scaledValues(_errorCount) = -1.0
        End Try

    End Sub

    'UDP Function Handlers
#Region "UDP Function Handlers"

    ''' <summary>
    ''' First blanks column 2 of every grid row. In UDP mode it applies the settings and stops on
    ''' any error text, which also skips the save. In the other modes it validates the mapping, then
    ''' rebuilds the DfW or Exp mapping text and the _counts or _offsets array from the grid rows.
    ''' It finally saves the form controls and clears the pending-change colour.
    ''' </summary>
    Private Sub btnApplyChanges_Click(sender As Object, e As EventArgs) Handles btnApplyChanges.Click
        Dim i As Integer

        If dgVarMapping.RowCount > 0 Then

            For i = 0 To dgVarMapping.RowCount - 1
                dgVarMapping.Rows(i).Cells(2).Value = StringTable.ToEnglish(1311)
            Next i

        End If


        If rdbData_UDP.Checked Then
            Dim strError As String = ""
            Dim blValid As Boolean = ApplySettings(strError)
            ' The check uses the error text rather than blValid, so any non-empty message stops
            ' the method.
            If strError <> "" Then
                MsgBox(strError, MsgBoxStyle.Critical, StringTable.ToEnglish(85754))
                Exit Sub
            End If

        Else

            Dim strError2 As String = ""
            Dim blResult As Boolean = ValidateVarMapping(strError2)
            If Not blResult Then
                Call AppState.ErrorHandler.Message(StringTable.ToEnglish(20174) & strError2, clErrorHandling.MessageTypeEnum.NO_ACTION_FILE_NOTFOUND Or clErrorHandling.MessageTypeEnum.LOG_ONLY_ERROR)
                Exit Sub
            End If

            If dgVarMapping.RowCount = 0 Then Exit Sub

            If rdbData_DfW.Checked Then
                ' The mapping text is rebuilt from the grid, so it is emptied here, before the
                ' loop.
                txtVarMapping_Dfw.Text = ""
            Else
                txtVarMapping_Exp.Text = ""
            End If

            'update current mapping values from datagridview data
            For Each dgRow As DataGridViewRow In dgVarMapping.Rows
                Dim rowLabel As String = dgRow.Cells(StringTable.ToEnglish(13201)).Value.ToString()
                Dim VarMapping As String = dgRow.Cells(StringTable.ToEnglish(82854)).Value.ToString()

                If VarMapping <> "" Then
                    ' Only whole numbers from 0 to 1000 are kept, and anything else becomes blank.
                    ' For example, "12" stays, "abc" and "1001" are cleared, and "12.5" is cleared
                    ' because CInt rounds it to 12, which differs from 12.5.
                    If modUtilities.IsNumeric(VarMapping) = False Then
                        VarMapping = ""
                    ElseIf modUtilities.IsNumeric(VarMapping) And (CDbl(VarMapping) <> CInt(VarMapping) _
                                                      Or CDbl(VarMapping) < 0 Or CDbl(VarMapping) > 1000) Then
                        VarMapping = ""
                    End If
                End If

                Dim sailVars_index As Integer = Array.IndexOf(_labels, rowLabel)

                ' Rows whose label is not in _labels are skipped and left out of the mapping text.
                If sailVars_index = -1 Then Continue For

                If rdbData_DfW.Checked Then
                    ' Adds the label and a separator, with a leading separator for every row after
                    ' the first. The number follows only when it is valid. For example, rows L1=5
                    ' and L2 blank give "L1<sep>5<sep>L2<sep>".
                    txtVarMapping_Dfw.Text = String.Concat(txtVarMapping_Dfw.Text,
                                                    IIf(txtVarMapping_Dfw.Text = "", "", StringTable.ToEnglish(11150)).ToString(), rowLabel, StringTable.ToEnglish(11150))
                    If modUtilities.IsNumeric(VarMapping) Then txtVarMapping_Dfw.Text = String.Concat(txtVarMapping_Dfw.Text, CStr(CInt(VarMapping)))

                    If VarMapping = "" Then
                        ' A blank mapping is stored as -1.
                        _counts(sailVars_index) = -1
                    Else
                        _counts(sailVars_index) = CInt(VarMapping)
                    End If

                    ' If the data row is left unmapped and manual entry is off, the user is told
                    ' and manual entry is switched on, since no mapped source remains for that
                    ' value.
                    If sailVars_index = _dataIndex And Me.chkEnterRakeManually.Checked = False And _counts(_dataIndex) = -1 Then
                        Call AppState.ErrorHandler.Message(StringTable.ToEnglish(84507), clErrorHandling.MessageTypeEnum.NO_ACTION_FILE_NOTFOUND)
                        Me.chkEnterRakeManually.Checked = True
                    End If

                Else
                    txtVarMapping_Exp.Text = String.Concat(txtVarMapping_Exp.Text, IIf(txtVarMapping_Exp.Text = "", "", StringTable.ToEnglish(11150)).ToString(), rowLabel, StringTable.ToEnglish(11150))
                    If modUtilities.IsNumeric(VarMapping) Then txtVarMapping_Exp.Text = String.Concat(txtVarMapping_Exp.Text, CStr(CInt(VarMapping)))

                    If VarMapping = "" Then
                        _offsets(sailVars_index) = -1
                    Else
                        _offsets(sailVars_index) = CInt(VarMapping)
                    End If

                    If sailVars_index = _dataIndex And Me.chkEnterRakeManually.Checked = False And _offsets(_dataIndex) = -1 Then
                        Call AppState.ErrorHandler.Message(StringTable.ToEnglish(85773), clErrorHandling.MessageTypeEnum.NO_ACTION_FILE_NOTFOUND)
                        Me.chkEnterRakeManually.Checked = True
                    End If
                End If
            Next

        End If

        Dim strSaveError As String = ""
        ' Unlike btnStartStream_Click, the save here runs only after validation has passed.
        Call modUtilities.WriteFormControlsToXML(_initFile, _lookupTable, StringTable.ToEnglish(82778), strSaveError)

        btnApplyChanges.BackColor = System.Drawing.SystemColors.Control

    End Sub


    ''' <summary>
    ''' A confirmed reset rebuilds the mapping for the current mode and forces manual entry on. It
    ''' then redraws the grid and calls the apply handler directly, so the reset is applied and
    ''' saved without a second click. The handler does not read its EventArgs, so passing Nothing is
    ''' harmless.
    ''' </summary>
    Private Sub btnResetMapping_Click(sender As Object, e As EventArgs) Handles btnResetMapping.Click
        '--------------------------------------------------------------------
        'Description: Reset the DfW or Exp variable mapping
        '--------------------------------------------------------------------
        If MsgBox(StringTable.ToEnglish(85965), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub

        If rdbData_DfW.Checked Then
            Call BuildTriggerMessage()
        Else
            Call ResetExpVarMapping()
        End If

        chkEnterRakeManually.Checked = True

        Call ConfigureVarMappingGrid()

        Call btnApplyChanges_Click(btnApplyChanges, Nothing)

    End Sub

    Private Sub dgVarMapping_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgVarMapping.CellContentClick
        ' Grid clicks, mouse-ups and key presses mark the apply button Salmon as pending, but only
        ' while disconnected.
        If Not _isConnected Then btnApplyChanges.BackColor = Color.Salmon

    End Sub

    Private Sub dgVarMapping_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgVarMapping.CellMouseUp
        If Not _isConnected Then btnApplyChanges.BackColor = Color.Salmon

    End Sub

    Private Sub dgVarMapping_KeyUp(sender As Object, e As KeyEventArgs) Handles dgVarMapping.KeyUp
        If Not _isConnected Then btnApplyChanges.BackColor = Color.Salmon

    End Sub

    Private Sub OnboardDataType_CheckedChanged(sender As Object, e As EventArgs) Handles rdbData_Exp.CheckedChanged, rdbData_DfW.CheckedChanged, rdbData_UDP.CheckedChanged, rdbData_Bravo.CheckedChanged, rdbData_None.CheckedChanged
        '--------------------------------------------------------------------
        'Description: When change onboard data format type (exp, dfw, udp, bravo, or none)
        '--------------------------------------------------------------------
        If _autoRefresh Then Exit Sub

        ' Unchecking the previous button also raises CheckedChanged, so this test makes the body
        ' run once per switch, for the newly selected button only.
        Dim rbn As RadioButton = CType(sender, RadioButton)
        If Not rbn.Checked Then Exit Sub

        Call ConfigureVarMappingGrid()

        ' The performance UDP port is enabled only in UDP mode, where resetting the mapping does
        ' not apply.
        numData_PerfUDP.Enabled = rdbData_UDP.Checked
        If rdbData_UDP.Checked Then
            btnResetMapping.Enabled = False
        Else
            btnResetMapping.Enabled = True

            Dim strIn As String = ""
            ' A failed validation is only logged. Unlike apply, switching modes does not stop.
            If Not ValidateVarMapping(strIn) Then
                Call AppState.ErrorHandler.Message(StringTable.ToEnglish(20174) & strIn, clErrorHandling.MessageTypeEnum.NO_ACTION_FILE_NOTFOUND Or clErrorHandling.MessageTypeEnum.LOG_ONLY_ERROR)
            End If

        End If

        Call UpdateControlStates()

    End Sub

    Private Sub btnStartStream_Click(sender As Object, e As EventArgs) Handles btnStartStream.Click

        Dim strError As String = ""
        ' Settings are saved before streaming restarts, whatever the outcome of the save.
        Dim blResult As Boolean = modUtilities.WriteFormControlsToXML(_initFile, _lookupTable, StringTable.ToEnglish(82778), strError)

        ' The current stream is stopped first, so ApplyChanges(True) starts from a stopped state.
        Call StopStream()
        Call ApplyChanges(True)

    End Sub

    Private Sub btnStopStream_Click(sender As Object, e As EventArgs) Handles btnStopStream.Click

        Call StopStream()
        Call UpdateControlStates()

    End Sub

    Private Sub tmrSendStream_Tick(sender As Object, e As EventArgs) Handles tmrSendStream.Tick
        If rdbSendNMEA_Nothing.Checked Then Exit Sub

        Dim objSailsUp As clSailsUp
        ' With trigger mode, auto trigger and generic names all checked, the sail names come from
        ' the two text boxes. Otherwise they are looked up in the event data for the current time.
        If rdbSendNMEA_TRIGGERS.Checked AndAlso chkAutoTriggerEnabled.Checked AndAlso chkAT_GenericSailNames.Checked Then
            objSailsUp = New clSailsUp()
            objSailsUp.Mainsail = txtAT_Mainsail.Text
            objSailsUp.Headsail = txtAT_Jib.Text
        Else
            objSailsUp = AppState.Data.Events.GetSailsUpAtTime(Now)
        End If

        Dim strComments As String = Comments
        ' When golden moments are enabled, their comments replace the normal comments.
        If GoldenMomentsEnabled Then strComments = GoldenMomentsComments

        Call SendUDP_VSpars(objSailsUp, strComments, Trigger1, False)

    End Sub

    'UDP Function Handlers
#End Region

    Private Sub ShowMessagePane(sender As Object, e As EventArgs)
        If _autoRefresh Then Exit Sub

        ' Opens the message pane only if it is collapsed, by running the toggle handler.
        If btnShowHideMessage.Text = StringTable.ToEnglish(12974) Then Call btnShowHideMessage_Click(btnShowHideMessage, Nothing)

    End Sub

    Private Sub btnOpenLogFolder_Click(sender As Object, e As EventArgs) Handles btnOpenLogFolder.Click
        Try
            ' Path.GetDirectoryName throws on an invalid path. That and any failure from
            ' OpenExplorer are caught and ignored.
            modUtilities.OpenExplorer(Path.GetDirectoryName(AppState.Data.EventsFilePath))
        Catch ex As Exception

        End Try
    End Sub

    '---------------------------------------------------------------------------
End Class
