Option Explicit On

Imports System.IO
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Partial Public Class frmUDPtoVSpars
    Inherits Form

#Region " DataGridView handling"
    ''' <summary>
    ''' Field order and field count define the message layout: header, timestamp, measurements,
    ''' two headsail fields, mainsail, sailing values, trim toggle, hack flag, rake, source,
    ''' uncorrected values, trailer. The checksum is taken over everything before it, trailer
    ''' included, so any field added after the checksum call would not be covered.
    ''' </summary>
    Private Function BuildSailsMessage(ByVal sails As clSailsUp, ByVal sourceInfo As String, ByVal trimToggle As Boolean, ByVal hacked As Boolean) As String
        'prepare a string with all parameters to be sent out as one VSpars message

        'prepare variable to store message in
        BuildSailsMessage = StringTable.GetString(83695)

        'add a timestamp
        BuildSailsMessage &= Now.ToString(StringTable.GetString(83712))

        'read the mapped values and refresh the grid
        _scaledValues = ReadMappedValues()
        UpdateVarMappingGrid()

        'measurements
        For i As Integer = _awaIndex To _errorCount
            ' Every index still adds its StringTable(19329) prefix when no value is written,
            ' so a missing value becomes an empty field and later fields keep their positions.
            ' In UDP mode a -1 at _errorCount empties every measurement field.
            If Not (IsNothing(_scaledValues)) AndAlso UBound(_scaledValues) >= i AndAlso Not Double.IsNaN(_scaledValues(i)) = True AndAlso Not (rdbData_UDP.Checked = True AndAlso _scaledValues(_errorCount) = -1) Then
                BuildSailsMessage &= StringTable.GetString(19329)
                ' Math.Round uses round-half-to-even. 12.345 gives 12.3 and 2.25 gives 2.2.
                ' The number is then written with a point for decimals, whatever the culture.
                BuildSailsMessage &= Math.Round(_scaledValues(i), 1).ToString(Globalization.CultureInfo.InvariantCulture)
            Else
                BuildSailsMessage &= StringTable.GetString(19329)
            End If
        Next

        'sail names
        If IsNothing(sails) Then
            ' With no sails object, one StringTable entry (83751) takes the place of the
            ' headsail and mainsail fields.
            BuildSailsMessage &= StringTable.GetString(83751)
        Else

            'add tack info
            If Not sails.Spinnaker = "" Then
                ' This always writes exactly two fields. With a spinnaker, the second field is
                ' the headsail if one is set, otherwise the staysail. Without a spinnaker, the
                ' fields are headsail and staysail. VB compares a Nothing string as equal to
                ' "".
                If Not sails.Headsail = "" Then
                    BuildSailsMessage &= StringTable.GetString(19329) & sails.Spinnaker & StringTable.GetString(19329) & sails.Headsail
                Else
                    BuildSailsMessage &= StringTable.GetString(19329) & sails.Spinnaker & StringTable.GetString(19329) & sails.Staysail
                End If
            Else
                BuildSailsMessage &= StringTable.GetString(19329) & sails.Headsail & StringTable.GetString(19329) & sails.Staysail
            End If

            'add Mainsail info
            BuildSailsMessage = BuildSailsMessage & StringTable.GetString(19329) & sails.Mainsail & IIf(sails.MainsailReef = 0, "", StringTable.GetString(36468) & CStr(sails.MainsailReef) & StringTable.GetString(2694)).ToString
        End If

        'add sailing info
        For i As Integer = _boatSpeedIndex To _errorIndex
            ' In UDP mode a -1 at _errorCount empties all sailing fields, and this test runs
            ' before the array checks below.
            If rdbData_UDP.Checked = True And _scaledValues(_errorCount) = -1 Then
                BuildSailsMessage &= StringTable.GetString(19329)
            Else
                If Not IsNothing(_scaledValues) AndAlso UBound(_scaledValues) >= i AndAlso Not Double.IsNaN(_scaledValues(i)) = True Then
                    BuildSailsMessage &= StringTable.GetString(19329)
                    BuildSailsMessage &= Math.Round(_scaledValues(i), 1).ToString(Globalization.CultureInfo.InvariantCulture)
                Else
                    BuildSailsMessage &= StringTable.GetString(19329)
                End If
            End If
        Next

        'trim toggle
        BuildSailsMessage &= StringTable.GetString(19329) & IIf(trimToggle, 1, 0).ToString
        'hack
        BuildSailsMessage &= StringTable.GetString(19329) & IIf(hacked, 1, 0).ToString

        'check if the rake is entered manually
        If chkEnterRakeManually.Checked Then
            BuildSailsMessage &= StringTable.GetString(19329) & numSailingRake.Value.ToString(Globalization.CultureInfo.InvariantCulture)
        Else
            ' Rake is rounded to two decimals: 3.456 gives 3.46. The manual branch above sends
            ' the control's Value unrounded.
            BuildSailsMessage &= StringTable.GetString(19329) & Math.Round(_scaledValues(_dataIndex), 2).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        'add source info
        BuildSailsMessage &= StringTable.GetString(19329) & sourceInfo

        'add uncorrected measurements
        For i As Integer = _doneIndex To UBound(_labels)
            ' UDP mode never sends the uncorrected values. It keeps one empty field per label
            ' from _doneIndex to UBound(_labels).
            If rdbData_UDP.Checked = True Then
                BuildSailsMessage &= StringTable.GetString(19329)
            Else
                'no value
                If IsNothing(_scaledValues) OrElse (Not IsNothing(_scaledValues) AndAlso UBound(_scaledValues) < i) OrElse Double.IsNaN(_scaledValues(i)) Then
                    ' OrElse stops at the first true test, so the bounds check protects the
                    ' NaN lookup from an index past the array.
                    BuildSailsMessage &= StringTable.GetString(19329)
                    'value is available
                Else
                    BuildSailsMessage &= StringTable.GetString(19329)
                    BuildSailsMessage &= Math.Round(_scaledValues(i), 1).ToString(Globalization.CultureInfo.InvariantCulture)
                End If
            End If

        Next

        'finish the sentence: add the trailing sign
        BuildSailsMessage &= StringTable.GetString(19317)

        'add checksum
        BuildSailsMessage &= modUtilities.GetCheckSum(BuildSailsMessage)

    End Function
    ''' <summary>
    ''' The layout differs from BuildSailsMessage. The two flags follow the header directly with
    ''' no prefix between header and trim toggle, then the source, then the mainsail before the
    ''' headsail fields.
    ''' </summary>
    Private Function BuildAutoTriggerSailsMessage(ByVal sails As clSailsUp, ByVal sourceInfo As String, ByVal trimToggle As Boolean, ByVal hacked As Boolean) As String
        'prepare a string with the sail settings to be sent out as one message

        'prepare variable to store message in
        BuildAutoTriggerSailsMessage = StringTable.GetString(83758) & IIf(trimToggle, 1, 0).ToString & StringTable.GetString(19329) & IIf(hacked, 1, 0).ToString

        'add source info
        BuildAutoTriggerSailsMessage &= StringTable.GetString(19329) & sourceInfo

        'check if there is a AutoTrigger
        If rdbSendNMEA_TRIGGERS.Checked AndAlso chkAutoTriggerEnabled.Checked Then
            ' The generic names apply only when trigger mode is selected and auto-trigger is
            ' enabled. A missing sails object is created so the names are still sent. Staysail
            ' and spinnaker are cleared so the headsail branch below is taken whenever the jib
            ' text is not empty.
            If chkAT_GenericSailNames.Checked Then
                If IsNothing(sails) Then sails = New clSailsUp
                sails.Mainsail = txtAT_Mainsail.Text
                sails.Headsail = txtAT_Jib.Text
                sails.Staysail = ""
                sails.Spinnaker = ""
            End If
        End If


        'sail names
        If IsNothing(sails) Then
            BuildAutoTriggerSailsMessage &= StringTable.GetString(83751)
        Else
            'add Mainsail info
            BuildAutoTriggerSailsMessage = BuildAutoTriggerSailsMessage & StringTable.GetString(19329) & sails.Mainsail & IIf(sails.MainsailReef = 0, "", StringTable.GetString(36468) & CStr(sails.MainsailReef) & StringTable.GetString(2694)).ToString

            ' A spinnaker writes one entry, 83779, followed by its name. The other two
            ' branches wrap the single sail name in two StringTable(19329) entries.
            If Not sails.Spinnaker = "" Then
                BuildAutoTriggerSailsMessage &= StringTable.GetString(83779) & sails.Spinnaker
            ElseIf Not sails.Headsail = "" Then
                BuildAutoTriggerSailsMessage &= StringTable.GetString(19329) & sails.Headsail & StringTable.GetString(19329)
            Else
                BuildAutoTriggerSailsMessage &= StringTable.GetString(19329) & sails.Staysail & StringTable.GetString(19329)
            End If
        End If
        'finish the sentence: add the trailing sign
        BuildAutoTriggerSailsMessage &= StringTable.GetString(19317)

        'add checksum
        BuildAutoTriggerSailsMessage &= modUtilities.GetCheckSum(BuildAutoTriggerSailsMessage)
    End Function
    ''' <summary>
    ''' Rows are cleared and rebound before the columns are styled. The columns are found by the
    ''' StringTable names, so _varMappingTable must contain columns with exactly those names.
    ''' </summary>
    Private Sub ConfigureVarMappingGrid()
        'arranges the datagridview and handles the content according to the selected data source
        'prepare datagridview for measured values (incl. UDP)
        _varMappingTable.Rows.Clear()

        'set datagrid to new generated one
        dgVarMapping.DataSource = _varMappingTable

        'first column
        dgVarMapping.Columns(StringTable.GetString(13201)).HeaderText = StringTable.GetString(13201)
        dgVarMapping.Columns(StringTable.GetString(13201)).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgVarMapping.Columns(StringTable.GetString(13201)).ReadOnly = True                                       'only data can be read, no data changes allowed
        dgVarMapping.Columns(StringTable.GetString(13201)).SortMode = DataGridViewColumnSortMode.NotSortable     'no sorting allowed

        'column according to datasource
        dgVarMapping.Columns(StringTable.GetString(82854)).HeaderText = IIf(rdbData_DfW.Checked, StringTable.GetString(83784), StringTable.GetString(83795)).ToString
        dgVarMapping.Columns(StringTable.GetString(82854)).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Only the source column is editable here. UpdateControlStates makes it read-only
        ' again while a stream is connected.
        dgVarMapping.Columns(StringTable.GetString(82854)).ReadOnly = False
        dgVarMapping.Columns(StringTable.GetString(82854)).SortMode = DataGridViewColumnSortMode.NotSortable

        dgVarMapping.Columns(StringTable.GetString(82859)).HeaderText = StringTable.GetString(82859)
        dgVarMapping.Columns(StringTable.GetString(82859)).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgVarMapping.Columns(StringTable.GetString(82859)).ReadOnly = True
        dgVarMapping.Columns(StringTable.GetString(82859)).SortMode = DataGridViewColumnSortMode.NotSortable

        For Each tmpGridColumn As DataGridViewColumn In dgVarMapping.Columns
            tmpGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells 'Let the cells adapt to the variable screen resolutions
        Next

        'set the style of the grid
        dgVarMapping.RowHeadersVisible = False 'remove row header
        dgVarMapping.ColumnHeadersVisible = True 'set the columnheaders visible
        dgVarMapping.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgVarMapping.AllowUserToResizeColumns = True
        dgVarMapping.AllowUserToResizeRows = False
        dgVarMapping.AllowUserToDeleteRows = False
        dgVarMapping.AllowUserToAddRows = False
        dgVarMapping.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgVarMapping.MultiSelect = False
        dgVarMapping.RowsDefaultCellStyle.BackColor = SystemColors.Window
        dgVarMapping.AlternatingRowsDefaultCellStyle.BackColor = SystemColors.GradientInactiveCaption

        'enable grid
        dgVarMapping.Enabled = True
        btnApplyChanges.Enabled = True
        btnResetMapping.Enabled = True

        ' Rows are added after the columns are configured. In UDP mode the source cell is
        ' always empty.
        For i As Integer = 0 To UBound(_labels)
            Dim tmpNewRow As DataRow = _varMappingTable.NewRow()
            tmpNewRow(StringTable.GetString(13201)) = _labels(i) 'add data header
            tmpNewRow(StringTable.GetString(82854)) = "" 'add data source header
            ' And evaluates both sides, so _counts and _offsets must both hold at least as
            ' many entries as _labels in every mode. A negative entry means no source and
            ' leaves the cell empty.
            If rdbData_DfW.Checked And (_counts(i) >= 0) Then
                tmpNewRow(StringTable.GetString(82854)) = _counts(i)
            ElseIf rdbData_Exp.Checked And (_offsets(i) >= 0) Then
                tmpNewRow(StringTable.GetString(82854)) = _offsets(i)
            ElseIf rdbData_UDP.Checked Then
                tmpNewRow(StringTable.GetString(82854)) = ""
            End If
            _varMappingTable.Rows.Add(tmpNewRow)
        Next
    End Sub

#End Region

#Region " Various functions"
    ''' <summary>
    ''' Returns one entry per label. An entry stays NaN when no source is mapped, when no
    ''' data-source button is checked, or when its read throws.
    ''' </summary>
    Private Function ReadMappedValues() As Double()
        'creates a vector of double from the mapped data sources
        Dim tmpValue As Short
        ' A VB array bound is the upper index, so three labels give indices 0 to 2.
        Dim tmpValueList(UBound(_labels)) As Double

        'Gather all values in a value list
        For i As Integer = 0 To UBound(_labels)

            tmpValueList(i) = Double.NaN 'set the value to NaN to know later if the value was read successfully

            Try

                Select Case True
                    Case rdbData_DfW.Checked

                        'read the value only if a source is defined
                        If _counts(i) >= 0 Then
                            Call Usr_Read(_counts(i), tmpValueList(i))
                        End If
                    Case rdbData_Exp.Checked

                        'read the value only if a source is defined
                        If Not _offsets(i) < 0 Then
                            ' CShort throws on an offset outside the Short range. The Catch
                            ' below turns that into NaN for this label only.
                            GetExpVar(CShort(_offsets(i)), tmpValueList(i), 0, tmpValue)
                        End If
                    ' Select Case True takes the first checked radio button in this order. In
                    ' UDP mode the method returns the existing _scaledValues array itself, not
                    ' a filled copy, so the assignment in BuildSailsMessage leaves the field
                    ' unchanged.
                    Case rdbData_UDP.Checked
                        'The current network data are always synchronized to the global udp
                        Return _scaledValues
                End Select

            Catch ex As Exception
                ' A failing read affects only this label, and the loop continues with the next
                ' one.
                tmpValueList(i) = Double.NaN
            End Try

        Next i

        Return tmpValueList

    End Function
    ''' <summary>
    ''' Returns True only when the source file exists (DfW or Exp mode) and every non-empty
    ''' source cell holds an integer from 0 to 1000. UDP mode skips the file check. All row
    ''' errors are collected, joined with StringTable(2120).
    ''' </summary>
    Private Function ValidateVarMapping(ByRef validationErrors As String) As Boolean
        'Checks all preconditions for reading from files
        'errors are collected and returned in validationErrors rather than immediately being shown

        'reset error output
        validationErrors = ""

        'check if the datasource is available
        If rdbData_DfW.Checked And Not File.Exists(StringTable.GetString(83806)) Then
            'no datasource
            validationErrors = StringTable.GetString(83827)
            Return False
        ElseIf rdbData_Exp.Checked And Not File.Exists(StringTable.GetString(84099)) Then
            'no datasource
            validationErrors = StringTable.GetString(84120)
            Return False
        Else

            'check each datarow in the table for format and data range
            For Each r As DataGridViewRow In dgVarMapping.Rows

                Dim tmpRowHeader As String = r.Cells(StringTable.GetString(13201)).Value.ToString
                ' A DBNull cell value becomes "" through ToString and is treated as unmapped.
                Dim tmpSourceValue As String = r.Cells(StringTable.GetString(82854)).Value.ToString

                'a value that is not empty must be an integer between 0 and 1000
                If Not tmpSourceValue = "" Then
                    If Not modUtilities.IsNumeric(tmpSourceValue) Then
                        validationErrors = validationErrors & IIf(validationErrors = "", "", StringTable.GetString(2120)).ToString & StringTable.GetString(84398) & tmpRowHeader & StringTable.GetString(16616)
                    ElseIf modUtilities.IsNumeric(tmpSourceValue) And (CDbl(tmpSourceValue) <> CInt(tmpSourceValue) Or CDbl(tmpSourceValue) < 0 Or CDbl(tmpSourceValue) > 1000) Then
                        validationErrors = validationErrors & IIf(validationErrors = "", "", StringTable.GetString(2120)).ToString & StringTable.GetString(84398) & tmpRowHeader & StringTable.GetString(16616)
                    End If
                End If

            Next

            'check if errors were found
            Return validationErrors = ""
        End If

    End Function
    ''' <summary>
    ''' StartStream and StopStream both reset this to False.
    ''' </summary>
    Public Property Trigger1() As Boolean
        Get
            Return _freezeEnabled
        End Get
        Set(ByVal value As Boolean)
            _freezeEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' StartStream and StopStream both clear this to "".
    ''' </summary>
    Public Property Comments() As String
        Get
            Return _lastMessage
        End Get
        Set(ByVal value As String)
            _lastMessage = value
        End Set
    End Property

#End Region

#Region " Start/Stop/Format handling"
    ''' <summary>
    ''' The status flags are set before the event is raised and the timers start, so handlers
    ''' and the first tick see _isConnected = True.
    ''' </summary>
    Private Sub StartStream()
        'do all the tasks when all preconditions are okay and the data stream can be started

        'set the status variables
        _isConnected = True
        _freezeEnabled = False
        _lastMessage = ""

        'set Buttons
        btnStartStream.Enabled = False
        btnStopStream.Enabled = True

        'send message
        If Visible And btnShowHideMessage.Text = StringTable.GetString(12926) And Not chkFreeze.Checked Then Call AppState.ErrorHandler.Message(StringTable.GetString(84439), clErrorHandling.MessageTypeEnum.Info)

        'Send "Stream is started" and mode to all forms connected
        RaiseEvent VSparsUDPStreamTurnedOn(Not rdbSendNMEA_Nothing.Checked, chkForwardStripesDataDfW.Checked)

        'and turn on UDP streaming
        If Not (rdbSendNMEA_Nothing.Checked Or rdbSendNMEA_TRIGGERS.Checked) Then tmrSendStream.Start()

        'start autotrigger
        If rdbSendNMEA_TRIGGERS.Checked Then
            'initialize the filter values
            _awa = -1
            ' The filter values are reset to -1 before tmrAutoTrigger starts, so nothing from
            ' a previous run carries over. In trigger mode only tmrAutoTrigger runs. In VSPARS
            ' mode only tmrSendStream runs. With nothing to send, no timer starts.
            _boatSpeed = -1
            _bspValue = -1

            tmrAutoTrigger.Start()

        End If

    End Sub
    ''' <summary>
    ''' The sockets close first, then the timers stop. The off event is raised last, after
    ''' _isConnected is False, so handlers see the stopped state.
    ''' </summary>
    Private Sub StopStream()
        'trigger all needed activities when stop button is pressed

        'Turn off the stream. Stopping the timers stops the sending
        CloseSockets()
        tmrSendStream.Stop()
        tmrAutoTrigger.Stop()

        'reset the status variable
        _freezeEnabled = False
        _lastMessage = ""
        _isConnected = False

        btnStartStream.Enabled = True
        btnStopStream.Enabled = False

        If Visible And btnShowHideMessage.Text = StringTable.GetString(12926) And Not chkFreeze.Checked Then Call AppState.ErrorHandler.Message(StringTable.GetString(84472), clErrorHandling.MessageTypeEnum.Info)

        'Send "Stream is off" to all forms connected
        RaiseEvent VSparsUDPStreamTurnedOff()

    End Sub
    ''' <summary>
    ''' Safe to call repeatedly. The Contains checks prevent adding a tab page twice, and a
    ''' re-added page goes to the end of the tab order.
    ''' </summary>
    Private Sub UpdateControlStates()
        'sets, enables and disables the correct elements according to the status variable

        rdbSendNMEA_Nothing.Enabled = Not _isConnected
        rdbSendNMEA_TRIGGERS.Enabled = Not _isConnected
        rdbSendNMEA_VSPARS.Enabled = Not _isConnected

        'if perf data visible
        If rdbSendNMEA_VSPARS.Checked Or rdbSendNMEA_TRIGGERS.Checked Then
            If Not tbcTabControl.TabPages.Contains(tabPerfData) Then tbcTabControl.TabPages.Add(tabPerfData)
        Else
            If tbcTabControl.TabPages.Contains(tabPerfData) Then tbcTabControl.TabPages.Remove(tabPerfData)
        End If

        'if trigger data visible
        If rdbSendNMEA_TRIGGERS.Checked Then
            If Not tbcTabControl.TabPages.Contains(tabAutoTrigger) Then tbcTabControl.TabPages.Add(tabAutoTrigger)
        Else
            If tbcTabControl.TabPages.Contains(tabAutoTrigger) Then tbcTabControl.TabPages.Remove(tabAutoTrigger)
        End If

        ' Start needs a send or receive mode and no running stream. Stop needs the same modes
        ' and a running stream.
        btnStartStream.Enabled = (rdbSendNMEA_TRIGGERS.Checked Or rdbSendNMEA_VSPARS.Checked Or chkRcvVSparsData.Checked) And Not _isConnected     'enable if all pre-conditions are met and no stream is in progress
        btnStopStream.Enabled = (rdbSendNMEA_TRIGGERS.Checked Or rdbSendNMEA_VSPARS.Checked Or chkRcvVSparsData.Checked) And _isConnected        'enable if all pre-conditions are met and a stream is in progress

        For i As Integer = 1 To 10

            StripeCheckBox(i).Enabled = Not _isConnected 'enable all if no data stream is in progress

            SailTypeComboBox(i).Enabled = StripeCheckBox(i).Checked And Not _isConnected
            fStripeNumCombobox(i).Enabled = StripeCheckBox(i).Checked And Not _isConnected
            fStripeDataCombobox(i).Enabled = StripeCheckBox(i).Checked And Not _isConnected
            fStripeDataNumUpDown(i).Enabled = StripeCheckBox(i).Checked And Not _isConnected

            fStripeToDfWCheckBox(i).Enabled = Not _isConnected

            fStripeVariableDfWCombobox(i).Enabled = fStripeToDfWCheckBox(i).Checked And Not _isConnected
            ' These reuse the combo box's Enabled value computed on the line above, so that
            ' line must stay first.
            fStripeToiDataNetCheckBox(i).Enabled = fStripeVariableDfWCombobox(i).Enabled
            fStripeHeightToiDataNetNumericUpDown(i).Enabled = fStripeVariableDfWCombobox(i).Enabled
            fStripeVariableiDataNetTextBox(i).Enabled = fStripeVariableDfWCombobox(i).Enabled

        Next

        numSailingRake.Enabled = chkEnterRakeManually.Checked

        'enable all fields for sending DFWs
        txtDfWIP.Enabled = chkForwardStripesDataDfW.Checked And Not _isConnected
        numDfWPort.Enabled = chkForwardStripesDataDfW.Checked And Not _isConnected

        'enable all fields for UDP data
        numData_PerfUDP.Enabled = rdbData_UDP.Checked And Not _isConnected

        'enable all send related fields
        txtSendIP.Enabled = Not rdbSendNMEA_Nothing.Checked And Not _isConnected
        numSendPort.Enabled = Not rdbSendNMEA_Nothing.Checked And Not _isConnected

        'enable receiving procedure
        chkRcvVSparsData.Enabled = Not _isConnected

        numRcvPort.Enabled = chkRcvVSparsData.Checked And Not _isConnected
        chkLogVSparsData.Enabled = chkRcvVSparsData.Checked And Not _isConnected

        chkForwardStripesDataDfW.Enabled = chkRcvVSparsData.Checked And Not _isConnected
        txtDfWIP.Enabled = chkRcvVSparsData.Checked And Not _isConnected And chkForwardStripesDataDfW.Checked
        numDfWPort.Enabled = chkRcvVSparsData.Checked And Not _isConnected And chkForwardStripesDataDfW.Checked

        chkForwardStripesDataiDataNet.Enabled = chkRcvVSparsData.Checked And Not _isConnected
        txtiDataNetIP.Enabled = chkRcvVSparsData.Checked And Not _isConnected And chkForwardStripesDataiDataNet.Checked
        numiDataNetPort.Enabled = chkRcvVSparsData.Checked And Not _isConnected And chkForwardStripesDataiDataNet.Checked


        'enable all data source
        rdbData_DfW.Enabled = Not _isConnected
        rdbData_Exp.Enabled = Not _isConnected
        rdbData_UDP.Enabled = Not _isConnected

        numData_PerfUDP.Enabled = Not _isConnected And rdbData_UDP.Checked

        btnApplyChanges.Enabled = Not _isConnected And Not rdbData_UDP.Checked 'Apply button is enabled if all pre-conditions are met
        btnResetMapping.Enabled = Not _isConnected And Not rdbData_UDP.Checked 'Reset button is enabled if all pre-conditions are met

        chkEnterRakeManually.Enabled = Not _isConnected

        'enable the grid
        dgVarMapping.Columns(StringTable.GetString(82854)).ReadOnly = _isConnected
        ' In UDP mode the grid stays disabled whether or not a stream is connected.
        dgVarMapping.Enabled = Not rdbData_UDP.Checked

        'If the AutoTrigger is not selected the AutoTrigger is switched off
        If Not rdbSendNMEA_TRIGGERS.Checked Then chkAutoTriggerEnabled.Checked = False

        ' Clearing chkAutoTriggerEnabled above raises its CheckedChanged when the value
        ' actually changes.
        gpAutoTrigger.Enabled = rdbSendNMEA_TRIGGERS.Checked And chkAutoTriggerEnabled.Checked

        txtAT_Mainsail.Enabled = chkAT_GenericSailNames.Checked
        txtAT_Jib.Enabled = chkAT_GenericSailNames.Checked

    End Sub
    ''' <summary>
    ''' Any Exit Sub below leaves the stream stopped and skips UpdateControlStates. Only a True
    ''' result from ApplySettings starts the stream.
    ''' </summary>
    Private Sub ApplyChanges(ByVal showMessageBox As Boolean)
        'checks all preconditions and starts the stream if they are met

        If Me.rdbData_DfW.Checked And Not Me.chkEnterRakeManually.Checked And _counts(_dataIndex) = -1 Then
            'rake source not defined and value not entered
            AppState.ErrorHandler.Message(StringTable.GetString(84507), CType(clErrorHandling.MessageTypeEnum.Warning + IIf(showMessageBox, clErrorHandling.MessageTypeEnum.MessageBox, 0), clErrorHandling.MessageTypeEnum))
            ' Forcing manual rake makes BuildSailsMessage take the rake from numSailingRake
            ' instead of reading an unmapped _dataIndex.
            Me.chkEnterRakeManually.Checked = True
        ElseIf Me.rdbData_Exp.Checked And Not Me.chkEnterRakeManually.Checked And _offsets(_dataIndex) = -1 Then
            'rake source not defined and value not entered
            AppState.ErrorHandler.Message(StringTable.GetString(84693), CType(clErrorHandling.MessageTypeEnum.Warning + IIf(showMessageBox, clErrorHandling.MessageTypeEnum.MessageBox, 0), clErrorHandling.MessageTypeEnum))
            Me.chkEnterRakeManually.Checked = True
        End If

        'store the stripes
        If Me.chkRcvVSparsData.Checked And Me.chkForwardStripesDataDfW.Checked Then

            Dim navailable As Boolean
            Dim nChkList, nTextList As Collection           'used for the logic that only one value of each data type and sheeting mode is allowed
            Dim nCheckFlag As String
            navailable = False
            nChkList = New Collection
            nTextList = New Collection

            For idx As Integer = 1 To 10 'Check all CheckBoxes for the correct selection
                ' The Text is reset on every box, checked or not.
                StripeCheckBox(idx).Text = StringTable.GetString(1311)
                navailable = navailable Or StripeCheckBox(idx).Checked
                If StripeCheckBox(idx).Checked Then
                    nCheckFlag = SailTypeComboBox(idx).Text & StringTable.GetString(11150) & fStripeNumCombobox(idx).Text & StringTable.GetString(11150) & fStripeDataCombobox(idx).Text
                    ' The VB Collection matches keys without regard to case. When a row
                    ' repeats the sail type/number/label combination of an earlier row, it is
                    ' unchecked without a message and the first row wins.
                    If nChkList.Contains(nCheckFlag) Then StripeCheckBox(idx).Checked = False Else nChkList.Add(nCheckFlag, nCheckFlag)
                    'each value may be used only once
                    nCheckFlag = fStripeDataNumUpDown(idx).Value
                    ' A repeated value aborts the whole apply. Rows before it may already have
                    ' been unchecked and had their Text reset, and the stream is not started.
                    If nTextList.Contains(nCheckFlag) Then
                        AppState.ErrorHandler.Message(StringTable.GetString(84885) & nCheckFlag, CType(clErrorHandling.MessageTypeEnum.Warning + IIf(showMessageBox, clErrorHandling.MessageTypeEnum.MessageBox, 0), clErrorHandling.MessageTypeEnum))
                        Exit Sub
                    Else
                        nTextList.Add(nCheckFlag, nCheckFlag)
                    End If
                End If
            Next

            ' With no stripe selected, nothing is stored and the stream does not start.
            If Not navailable Then
                AppState.ErrorHandler.Message(StringTable.GetString(85006), CType(clErrorHandling.MessageTypeEnum.Warning + IIf(showMessageBox, clErrorHandling.MessageTypeEnum.MessageBox, 0), clErrorHandling.MessageTypeEnum))
                Exit Sub
            End If

            ' The array is rebuilt from scratch and grows by one slot per checked box. Three
            ' checked boxes give lengths 1, 2, 3. Duplicates uncheck only later rows, so the
            ' first checked box survives and the array never ends empty when this point is
            ' reached.
            _primaryStripes = Nothing 'delete the variable
            For idx As Integer = 1 To 10
                If StripeCheckBox(idx).Checked Then
                    If IsNothing(_primaryStripes) Then 'define it or enlarge it
                        ReDim _primaryStripes(0)
                    Else
                        ReDim Preserve _primaryStripes(_primaryStripes.Length)
                    End If
                    _primaryStripes(UBound(_primaryStripes)) = New cStripeData(idx, SailTypeComboBox(idx).Text, fStripeNumCombobox(idx).Text, "", fStripeDataCombobox(idx).Text, Convert.ToInt32(fStripeDataNumUpDown(idx).Value))
                End If
            Next

        End If

        'store the stripes for forwarding
        If Me.chkRcvVSparsData.Checked And Me.chkForwardStripesDataiDataNet.Checked Then
            Dim navailable As Boolean
            Dim nChkList As Collection           'used for the logic that only one value of each data type and sheeting mode is allowed
            Dim nCheckFlag As String
            navailable = False
            nChkList = New Collection

            For idx As Integer = 1 To 10 'Check all CheckBoxes for the correct selection
                fStripeToDfWCheckBox(idx).Text = StringTable.GetString(1311)
                navailable = navailable Or fStripeToDfWCheckBox(idx).Checked
                If fStripeToDfWCheckBox(idx).Checked Then
                    nCheckFlag = fStripeVariableDfWCombobox(idx).Text & StringTable.GetString(11150) & fStripeToiDataNetCheckBox(idx).Text & StringTable.GetString(11150) & fStripeVariableiDataNetTextBox(idx).Text
                    ' iData rows are deduplicated on sail type, number and label only.
                    ' Repeated values are not rejected here.
                    If nChkList.Contains(nCheckFlag) Then fStripeToDfWCheckBox(idx).Checked = False Else nChkList.Add(nCheckFlag, nCheckFlag)
                End If
            Next

            ' With no iData stripe selected, the apply aborts before ApplySettings runs.
            If Not navailable Then
                AppState.ErrorHandler.Message(StringTable.GetString(85198), CType(clErrorHandling.MessageTypeEnum.Warning + IIf(showMessageBox, clErrorHandling.MessageTypeEnum.MessageBox, 0), clErrorHandling.MessageTypeEnum))
                Exit Sub
            End If

            _previousStripeDataSet = Nothing 'delete the variable
            For idx As Integer = 1 To 10
                If fStripeToDfWCheckBox(idx).Checked Then
                    If IsNothing(_previousStripeDataSet) Then 'define it or enlarge it
                        ReDim _previousStripeDataSet(0)
                    Else
                        ReDim Preserve _previousStripeDataSet(_previousStripeDataSet.Length)
                    End If
                    _previousStripeDataSet(UBound(_previousStripeDataSet)) = New cStripeData(idx, fStripeVariableDfWCombobox(idx).Text, fStripeToiDataNetCheckBox(idx).Text, fStripeHeightToiDataNetNumericUpDown(idx).Value & StringTable.GetString(85400), fStripeVariableiDataNetTextBox(idx).Text, Convert.ToInt32(fStripeDataNumUpDown(idx).Value))
                End If
            Next

        End If

        'check if data is available
        Dim t As String = ""
        Dim tmpResult As Boolean

        tmpResult = ApplySettings(t)
        If Not tmpResult Then
            'no data available: stop stream
            AppState.ErrorHandler.Message(StringTable.GetString(58749) & t, CType(clErrorHandling.MessageTypeEnum.Warning + IIf(showMessageBox, clErrorHandling.MessageTypeEnum.MessageBox, 0), clErrorHandling.MessageTypeEnum))
            Call UpdateControlStates()
        Else
            'start the cycle
            StartStream()
            UpdateControlStates()
        End If
    End Sub
    ''' <summary>
    ''' Meant to run once. Every call attaches another CheckedChanged handler to each box.
    ''' _stripeLabels needs at least one entry, because SelectedIndex = 0 on an empty list
    ''' throws.
    ''' </summary>
    Private Sub InitializeStripeControls()
        'initializes the stripe selection controls
        For i As Integer = 1 To 10
            StripeCheckBox(i).Text = StringTable.GetString(1311)
            StripeCheckBox(i).Checked = False
            StripeCheckBox(i).Tag = CObj(i)
            AddHandler StripeCheckBox(i).CheckedChanged, AddressOf OnAutoTriggerItemChecked
            SailTypeComboBox(i).Enabled = False
            SailTypeComboBox(i).Items.Clear()
            'fill the combo box with the selection of Sailtypes
            Dim tmpvar1 As Integer, tmpvar3 As Integer

            tmpvar1 = SailTypeComboBox(i).Items.Add(StringTable.GetString(82391))
            SailTypeComboBox(i).Items.Add(StringTable.GetString(14730))
            tmpvar3 = SailTypeComboBox(i).Items.Add(StringTable.GetString(60304))

            SailTypeComboBox(i).SelectedIndex = 0

            fStripeNumCombobox(i).Enabled = False
            fStripeNumCombobox(i).Items.Clear()

            ' Stripe numbers are stored as the strings "1" to "5", and these texts flow into
            ' the duplicate keys and cStripeData.
            For j As Integer = 1 To 5
                fStripeNumCombobox(i).Items.Add(CStr(j))
            Next
            fStripeNumCombobox(i).SelectedIndex = 0
            fStripeDataCombobox(i).Enabled = False
            fStripeDataCombobox(i).Items.Clear()
            For j As Integer = 0 To UBound(_stripeLabels)
                Dim tmpVar4 As Integer
                tmpVar4 = fStripeDataCombobox(i).Items.Add(_stripeLabels(j))
            Next
            fStripeDataCombobox(i).SelectedIndex = 0

            _lookupTable.Add(StripeCheckBox(i).Name, StripeCheckBox(i))

            _lookupTable.Add(SailTypeComboBox(i).Name, SailTypeComboBox(i))
            _lookupTable.Add(fStripeNumCombobox(i).Name, fStripeNumCombobox(i))
            _lookupTable.Add(fStripeDataCombobox(i).Name, fStripeDataCombobox(i))
            _lookupTable.Add(fStripeDataNumUpDown(i).Name, fStripeDataNumUpDown(i))

        Next

    End Sub
    ''' <summary>
    ''' Valid indices are 1 to 10, matching the 1 To 10 loops. Any other index returns Nothing.
    ''' </summary>
    Private ReadOnly Property StripeCheckBox(ByVal index As Integer) As CheckBox
        Get
            'Return the control references to the corresponding controls for coding convenience
            Select Case index
                Case 1
                    Return chkStripeData1
                Case 2
                    Return chkStripeData2
                Case 3
                    Return chkStripeData3
                Case 4
                    Return chkStripeData4
                Case 5
                    Return chkStripeData5
                Case 6
                    Return chkStripeData6
                Case 7
                    Return chkStripeData7
                Case 8
                    Return chkStripeData8
                Case 9
                    Return chkStripeData9
                Case 10
                    Return chkStripeData10
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Valid indices are 1 to 10. Any other index returns Nothing.
    ''' </summary>
    Private ReadOnly Property VSparsValueTextBox(ByVal index As Integer) As TextBox
        Get
            'Return the control references to the corresponding controls for coding convenience
            Select Case index
                Case 1
                    Return txtVSparsVal1
                Case 2
                    Return txtVSparsVal2
                Case 3
                    Return txtVSparsVal3
                Case 4
                    Return txtVSparsVal4
                Case 5
                    Return txtVSparsVal5
                Case 6
                    Return txtVSparsVal6
                Case 7
                    Return txtVSparsVal7
                Case 8
                    Return txtVSparsVal8
                Case 9
                    Return txtVSparsVal9
                Case 10
                    Return txtVSparsVal10
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Valid indices are 1 to 10. Any other index returns Nothing.
    ''' </summary>
    Private ReadOnly Property SailTypeComboBox(ByVal index As Integer) As ComboBox
        Get
            'Return the control references to the corresponding controls for coding convenience
            Select Case index
                Case 1
                    Return cboSailType1
                Case 2
                    Return cboSailType2
                Case 3
                    Return cboSailType3
                Case 4
                    Return cboSailType4
                Case 5
                    Return cboSailType5
                Case 6
                    Return cboSailType6
                Case 7
                    Return cboSailType7
                Case 8
                    Return cboSailType8
                Case 9
                    Return cboSailType9
                Case 10
                    Return cboSailType10
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property
#End Region

End Class
