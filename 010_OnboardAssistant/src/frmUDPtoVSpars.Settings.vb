' Configures and runs the form's UDP links for sail messages, based on its checkboxes, radio
' buttons and numeric fields. InitializeForm registers the controls in _lookupTable and restores
' their values from the XML init file. It then turns the two pipe-separated mapping strings into
' the _counts and _offsets arrays, builds the grid table and hides tabs that do not apply.
' ApplySettings closes the old sockets, checks addresses and ports, and opens new sockets; it must
' succeed before SendUDP_VSpars can send anything. SendUDP_VSpars cleans the comment text, builds
' the outgoing message and stretches a golden-moment trigger over three calls.
Imports AppCore
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class frmUDPtoVSpars
    Inherits System.Windows.Forms.Form

    Public ReadOnly Property GoldenMomentsEnabled() As Boolean
        Get
            ' True only when AppState.VSparsEnabled, chkAutoTriggerEnabled and
            ' chkAT_EnableGoldenMoments are all set; if any one of them is off, the result is
            ' False.
            GoldenMomentsEnabled = If(AppState.VSparsEnabled AndAlso chkAutoTriggerEnabled.Checked, chkAT_EnableGoldenMoments.Checked, False)
        End Get
    End Property

    Public ReadOnly Property GoldenMomentsComments() As String
        Get
            ' A count of zero or less gives an empty comment, so no tag is added.
            If _activeStripeCount <= 0 Then Return ""
            Dim str = _activeStripeCount.ToString
            ' Pads with leading zeros to at least four digits; longer numbers are not cut. For
            ' example, 7 becomes "0007" and gives "#GM:0007", while 12345 gives "#GM:12345".
            Do Until str.Length >= 4
                str = "0" & str
            Loop
            str = "#GM:" & str
            Return str
        End Get
    End Property

    ''' <summary>
    ''' The order of steps matters here: controls are registered first, then saved values are read
    ''' into them, then the mapping text is parsed, and only after that are control states, tabs and
    ''' auto-start handled. With TRIALMODE = 1 the apply button is hidden.
    ''' </summary>
    Public Sub InitializeForm(ByVal InitFile_ As String)
#If TRIALMODE = 1 Then
        btnApplyChanges.Visible = False
#End If
        ' Keeps the init file path for ReadFormControlsFromXML below.
        _initFile = InitFile_
        Call InitializeStripeControls()
        Call LoadPerfData()

        'Tag All control names to dictionary--------------------------------------------------------------------
        _lookupTable.Add(rdbSendNMEA_Nothing.Name, rdbSendNMEA_Nothing)
        ' The Name of each control is its key in _lookupTable, and only controls added to the
        ' table get their saved values restored. numAT_GoldenMomentsCounter is not added, so it
        ' takes its value from _activeStripeCount further down.
        _lookupTable.Add(rdbSendNMEA_VSPARS.Name, rdbSendNMEA_VSPARS)
        _lookupTable.Add(rdbSendNMEA_TRIGGERS.Name, rdbSendNMEA_TRIGGERS)

        _lookupTable.Add(chkRcvVSparsData.Name, chkRcvVSparsData)

        _lookupTable.Add(txtSendIP.Name, txtSendIP)

        _lookupTable.Add(numSendPort.Name, numSendPort)

        '===================================================================================================
        'Only ones being used to listen for incoming data streams
        '===================================================================================================
        _lookupTable.Add(numRcvPort.Name, numRcvPort)
        _lookupTable.Add(chkLogVSparsData.Name, chkLogVSparsData)

        '===================================================================================================
        'Forward Stripes data
        '===================================================================================================
        _lookupTable.Add(chkAutoStartStartup.Name, chkAutoStartStartup)
        _lookupTable.Add(chkForwardStripesDataDfW.Name, chkForwardStripesDataDfW)
        _lookupTable.Add(txtDfWIP.Name, txtDfWIP)
        _lookupTable.Add(numDfWPort.Name, numDfWPort)

        _lookupTable.Add(chkForwardStripesDataiDataNet.Name, chkForwardStripesDataiDataNet)
        _lookupTable.Add(txtiDataNetIP.Name, txtiDataNetIP)
        _lookupTable.Add(numiDataNetPort.Name, numiDataNetPort)

        '===================================================================================================
        'Forward conditions data
        '===================================================================================================
        _lookupTable.Add(rdbData_None.Name, rdbData_None)

        _lookupTable.Add(rdbData_DfW.Name, rdbData_DfW)

        _lookupTable.Add(rdbData_Exp.Name, rdbData_Exp)

        _lookupTable.Add(rdbData_Bravo.Name, rdbData_Bravo)

        _lookupTable.Add(rdbData_UDP.Name, rdbData_UDP)
        _lookupTable.Add(numData_PerfUDP.Name, numData_PerfUDP)

        '===================================================================================================
        'Forward conditions PerfLike aka VSparsDfW aka VSparsExp
        '===================================================================================================
        _lookupTable.Add(txtVarMapping_Dfw.Name, txtVarMapping_Dfw)
        _lookupTable.Add(txtVarMapping_Exp.Name, txtVarMapping_Exp)

        '===================================================================================================
        'Forward conditions PerfLike aka VSparsDfW aka VSparsExp
        '===================================================================================================
        _lookupTable.Add(numSailingRake.Name, numSailingRake)
        _lookupTable.Add(chkEnterRakeManually.Name, chkEnterRakeManually)

        '===================================================================================================
        'Auto trigger settings
        '===================================================================================================
        _lookupTable.Add(chkAutoTriggerEnabled.Name, chkAutoTriggerEnabled)
        _lookupTable.Add(chkAT_GenericSailNames.Name, chkAT_GenericSailNames)
        _lookupTable.Add(txtAT_Mainsail.Name, txtAT_Mainsail)
        _lookupTable.Add(txtAT_Jib.Name, txtAT_Jib)

        _lookupTable.Add(numAT_MinAwa.Name, numAT_MinAwa)
        _lookupTable.Add(numAT_MinHeel.Name, numAT_MinHeel)
        _lookupTable.Add(numAT_MinBsp.Name, numAT_MinBsp)

        _lookupTable.Add(numAT_MaxAwa.Name, numAT_MaxAwa)
        _lookupTable.Add(numAT_MaxHeel.Name, numAT_MaxHeel)
        _lookupTable.Add(numAT_MaxBsp.Name, numAT_MaxBsp)

        _lookupTable.Add(chkAT_EnableGoldenMoments.Name, chkAT_EnableGoldenMoments)
        'Read------------------------------------------------------------------------------------------------
        Dim vals() As String
        Dim errMsg As String = ""
        ' Restores the registered controls from the section named by AppState.frmUDP_VSP.FormName.
        ' Every line after this one reads the restored values, so it has to come after all the Add
        ' calls.
        Call ReadFormControlsFromXML(_initFile, _lookupTable, AppState.frmUDP_VSP.FormName, errMsg)

        ' Defaults are written only when no saved mapping text exists, so a saved mapping always
        ' wins over the defaults.
        If txtVarMapping_Dfw.Text = "" Then Call BuildTriggerMessage()
        If txtVarMapping_Exp.Text = "" Then Call ResetExpVarMapping()
        'Saved golden moment value
        numAT_GoldenMomentsCounter.Enabled = chkAT_EnableGoldenMoments.Checked
        ' The counter shows _activeStripeCount, the same count that GoldenMomentsComments formats.
        ' It can be edited only while golden moments are enabled.
        numAT_GoldenMomentsCounter.Value = _activeStripeCount


        ' Sets every slot to -1, meaning "not mapped", before parsing. This assumes _counts and
        ' _offsets have at least as many slots as _labels. The text box is the real source of the
        ' values, so any values BuildTriggerMessage left in _counts are overwritten here.
        For r = 0 To UBound(_labels)
            _counts(r) = -1
            _offsets(r) = -1
        Next
        ' The text is read as label|value pairs. For example, with "A|2|B||C|x", A gets 2, while B
        ' (empty value) and C (non-numeric value) stay -1. Labels that are not in _labels are
        ' ignored, and if a label appears twice, the later value wins. Text with no "|" gives
        ' fewer than two pieces and is skipped.
        vals = Split(txtVarMapping_Dfw.Text, "|")
        If Not IsNothing(vals) AndAlso vals.Length > 1 Then
            For k = 0 To UBound(vals) Step 2
                ' UBound(vals) > k is checked before vals(k + 1) is read, and AndAlso stops early,
                ' so a label at the end with no value is skipped instead of reading past the end
                ' of the array.
                If _labels.Contains(vals(k)) AndAlso _
                    UBound(vals) > k AndAlso _
                    IsNumeric(vals(k + 1)) Then
                    Dim varIdx = Array.IndexOf(_labels, vals(k))
                    _counts(varIdx) = CInt(vals(k + 1))
                End If
            Next
        End If

        ' Same pair parsing as above, but for the second mapping text; the results go into
        ' _offsets instead of _counts.
        vals = Split(txtVarMapping_Exp.Text, "|")
        If Not IsNothing(vals) AndAlso vals.Length > 1 Then
            For k = 0 To UBound(vals) Step 2
                If _labels.Contains(vals(k)) AndAlso _
                    UBound(vals) > k AndAlso _
                    IsNumeric(vals(k + 1)) Then
                    Dim varIdx = Array.IndexOf(_labels, vals(k))
                    _offsets(varIdx) = CInt(vals(k + 1))
                End If
            Next
        End If


        ' All three columns hold strings. UpdateVarMappingGrid writes to the LastValue column by
        ' its name, so renaming that column would break the grid updates.
        _varMappingTable = New DataTable("UDPtoVSpars_DgDataTable")
        Dim idColumn As DataColumn = _varMappingTable.Columns.Add("ID", Type.GetType("System.String"))
        _varMappingTable.Columns.Add("Variable", Type.GetType("System.String"))
        Dim lastvalueColumn As DataColumn = _varMappingTable.Columns.Add("LastValue", Type.GetType("System.String"))

        ' The grid is configured after the table exists and after _counts and _offsets are filled.
        Call ConfigureVarMappingGrid()
        Call UpdateControlStates()

        'Identify if NMEA radio buttons are checked to send data stream to monitor
        If Not (rdbSendNMEA_VSPARS.Checked Or rdbSendNMEA_TRIGGERS.Checked) Then tbcTabControl.TabPages.Remove(tabPerfData)

        ' Tabs are removed, not hidden, based on the restored settings. A forwarding tab stays
        ' only when receiving is enabled together with its own forward checkbox, and the
        ' auto-trigger tab stays only when trigger messages are selected.
        If Not (chkRcvVSparsData.Checked And chkForwardStripesDataDfW.Checked) Then tbcTabControl.TabPages.Remove(tabVSparsToDfW)
        If Not (chkRcvVSparsData.Checked And chkForwardStripesDataiDataNet.Checked) Then tbcTabControl.TabPages.Remove(tabVSparsToiDataNet)
        If Not rdbSendNMEA_TRIGGERS.Checked Then tbcTabControl.TabPages.Remove(tabAutoTrigger)

        ' Settings are applied at startup only when the restored chkAutoStartStartup is checked,
        ' and only after all controls and mappings have been loaded.
        If chkAutoStartStartup.Checked Then Call ApplyChanges(False)
        _autoRefresh = False

    End Sub

    ''' <summary>
    ''' Puts fixed default counts into _counts at positions found with Array.IndexOf on _labels. It
    ''' then rewrites txtVarMapping_Dfw as label|value pairs, so that InitializeForm parses them
    ''' back.
    ''' </summary>
    Private Sub BuildTriggerMessage()
        _counts(Array.IndexOf(_labels, "")) = 2
        _counts(Array.IndexOf(_labels, "")) = 3
        _counts(Array.IndexOf(_labels, "")) = 8
        _counts(Array.IndexOf(_labels, "")) = 9
        _counts(Array.IndexOf(_labels, "")) = 1
        _counts(Array.IndexOf(_labels, "")) = 26
        _counts(Array.IndexOf(_labels, "")) = 0
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        _counts(Array.IndexOf(_labels, "")) = -1
        txtVarMapping_Dfw.Text = ""
        ' Writes one pair for every entry in _labels, in array order. A negative count is written
        ' as an empty value, for example "label|", so it is read back as unmapped (-1). Pairs are
        ' joined with "|", so the whole text is one flat list that alternates label and value.
        For k = 0 To UBound(_labels)
            If txtVarMapping_Dfw.Text <> "" Then txtVarMapping_Dfw.Text = txtVarMapping_Dfw.Text & "|"
            txtVarMapping_Dfw.Text = txtVarMapping_Dfw.Text & _labels(k) & "|" & IIf(_counts(k) < 0, "", _counts(k)).ToString
        Next
    End Sub

    ''' <summary>
    ''' Same as BuildTriggerMessage, but it fills _offsets and writes txtVarMapping_Exp.
    ''' </summary>
    Private Sub ResetExpVarMapping()
        _offsets(Array.IndexOf(_labels, "")) = 1
        _offsets(Array.IndexOf(_labels, "")) = 2
        _offsets(Array.IndexOf(_labels, "")) = 3
        _offsets(Array.IndexOf(_labels, "")) = 4
        _offsets(Array.IndexOf(_labels, "")) = 5
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = 18
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        _offsets(Array.IndexOf(_labels, "")) = -1
        txtVarMapping_Exp.Text = ""
        For k = 0 To UBound(_labels)
            If txtVarMapping_Exp.Text <> "" Then txtVarMapping_Exp.Text = txtVarMapping_Exp.Text & "|"
            txtVarMapping_Exp.Text = txtVarMapping_Exp.Text & _labels(k) & "|" & IIf(_offsets(k) < 0, "", _offsets(k)).ToString
        Next
    End Sub

    ''' <summary>
    ''' Returns False at the first check that fails; it sets ErrMsg and marks the control with
    ''' epErrorProvider. CloseSockets runs first, so a failed apply leaves the existing sockets
    ''' closed. New sockets are created only after every earlier check has passed.
    ''' </summary>
    Private Function ApplySettings(ByRef ErrMsg As String) As Boolean

        ErrMsg = ""
        Call CloseSockets()
        _freezeEnabled = False
        _lastMessage = ""
        epErrorProvider.Clear()

        'Check miscellaneous settings
        If rdbSendNMEA_VSPARS.Checked Or rdbSendNMEA_TRIGGERS.Checked Then
            Try
                Dim SplitValues_ As String() = Split(txtSendIP.Text, ".")
                If IsNothing(SplitValues_) OrElse SplitValues_.Length <> 4 Then
                    Throw New Exception("Invalid ipV4 values")
                End If
                For k = 0 To UBound(SplitValues_)
                    If Not IsNumeric(SplitValues_(k)) _
                        OrElse CInt(SplitValues_(k)) > 255 Then _
                        Throw New Exception("Invalid ipV4 values")
                Next
            Catch ex As Exception
                epErrorProvider.SetError(txtSendIP, ex.Message)
                ErrMsg = ex.Message
                Return False
            End Try


            ' When conditions arrive over UDP, their listening port (numData_PerfUDP) must not be
            ' the same as the outgoing port.
            If rdbData_UDP.Checked AndAlso numSendPort.Value = numData_PerfUDP.Value Then
                epErrorProvider.SetError(numRcvPort, "Forward port and receiving ports must be different")
                ErrMsg = "Forward port and receiving ports must be different"
                Return False
            End If
        End If

        'Ensure that send port and rcv ports are different
        If AppState.IsAdrenaOn And AppState.AdrenaEnabled Then
            ' The port is compared with the other channel's send port and its receive port, but
            ' only while that channel is both on and enabled.
            If numSendPort.Value = AppState.frmUDP_ADRN.SendPort Or numSendPort.Value = AppState.frmUDP_ADRN.RcvPort Then
                epErrorProvider.SetError(numSendPort, "Forwarding and receiving port must be different. Port also in use by Main_localChannel UDP server")
                ErrMsg = "Forwarding and receiving port must be different. Port also in use by Main_localChannel UDP server"
                Return False
            End If
        End If
        If AppState.IsExpeditionOn And AppState.ExpRunning Then
            If numSendPort.Value = AppState.frmUDP_EXP.SendPort Or numSendPort.Value = AppState.frmUDP_EXP.RcvPort Then
                epErrorProvider.SetError(numSendPort, "Forwarding and receiving port must be different. Port also in use by Main_localChannel UDP server")
                ErrMsg = "Forwarding and receiving port must be different. Port also in use by Main_localChannel UDP server"
                Return False
            End If
        End If
        ' For this channel and the next one, only their send port is compared.
        If AppState.IsBravoOn Then
            If numSendPort.Value = AppState.frmUDP_BRAVO.SendPort Then
                epErrorProvider.SetError(numSendPort, "Forwarding and receiving port must be different. Port also in use by BRAVO data port")
                ErrMsg = "Forwarding and receiving port must be different. Port also in use by BRAVO data port"
                Return False
            End If
        End If
        If AppState.IsiDataNetOn Then
            If numSendPort.Value = AppState.frmUDP_iDataNet.SendPort Then
                epErrorProvider.SetError(numSendPort, "Forwarding and receiving port must be different. Port also in use by iDataNet data port")
                ErrMsg = "Forwarding and receiving port must be different. Port also in use by iDataNet data port"
                Return False
            End If
        End If
        If AppState.IsVSparsOn Then
            If numSendPort.Value = AppState.frmUDP_VSP.SendPort Or numSendPort.Value = AppState.frmUDP_VSP.RcvPort Then
                epErrorProvider.SetError(numSendPort, "Forwarding and receiving port must be different. Port also in use by GV_PerfToVSpars data port")
                ErrMsg = "Forwarding and receiving port must be different. Port also in use by GV_PerfToVSpars data port"
                Return False
            End If
        End If

        '==========================================================================================================
        'incoming port
        '==========================================================================================================
        If chkRcvVSparsData.Checked Then
            ' When this form both receives and sends, the receive port must differ from the send
            ' port and, if conditions come over UDP, from numData_PerfUDP too.
            If rdbSendNMEA_VSPARS.Checked Or rdbSendNMEA_TRIGGERS.Checked Then
                If numSendPort.Value = numRcvPort.Value Then
                    epErrorProvider.SetError(numRcvPort, "Outgoing port and receiving ports must be different")
                    ErrMsg = "Outgoing port and receiving ports must be different"
                    Return False
                End If
                If rdbData_UDP.Checked Then
                    If numData_PerfUDP.Value = numRcvPort.Value Then
                        epErrorProvider.SetError(numRcvPort, "Forwarding and receiving port must be different")
                        ErrMsg = "Forwarding and receiving port must be different"
                        Return False
                    End If
                End If
            End If
            ' The send address is checked again here, even when sending is turned off.
            Try

                Dim SplitValues_ As String() = Split(txtSendIP.Text, ".")
                If IsNothing(SplitValues_) OrElse SplitValues_.Length <> 4 Then
                    Throw New Exception("Invalid ipV4 values")
                End If
                For k = 0 To UBound(SplitValues_)
                    If Not IsNumeric(SplitValues_(k)) _
                        OrElse CInt(SplitValues_(k)) > 255 Then _
                        Throw New Exception("Invalid ipV4 values")
                Next
            Catch ex As Exception
                epErrorProvider.SetError(txtSendIP, ex.Message)
                ErrMsg = ex.Message
                Return False
            End Try
        End If

        ' CloseSockets normally sets _sendSocket to Nothing already. This handles the case where
        ' it is still set, and detaches the handlers so the replaced socket stops calling this
        ' form.
        If Not IsNothing(_sendSocket) Then
            Try
                RemoveHandler _sendSocket.UDP_Error, AddressOf udpSocket_UDP_Error
                RemoveHandler _sendSocket.DataArrival, AddressOf udpCOM_DataArrival
            Catch ex As Exception
            End Try
        End If

        ' _sendSocket is always created, because SendUDP_VSpars sends through it. When receiving
        ' is enabled, the same socket also listens on numRcvPort.
        _sendSocket = New CommonFilesUtil.clUPDSocket
        AddHandler _sendSocket.UDP_Error, AddressOf udpSocket_UDP_Error

        If chkRcvVSparsData.Checked Then
            AddHandler _sendSocket.DataArrival, AddressOf udpCOM_DataArrival
            ' If the port cannot be bound, every socket is closed before returning, so no partial
            ' setup is left behind.
            If Not _sendSocket.UDP_Listen(CInt(numRcvPort.Value)) Then     'Bind port, the number is the source port
                epErrorProvider.SetError(numRcvPort, "Receive port could not be opened")
                ErrMsg = "Receive port could not be opened"
                Call CloseSockets()
                Return False
            End If
            Threading.Thread.Sleep(100)

            ' A log file is started only when receiving and logging are both checked.
            If chkLogVSparsData.Checked Then Call WriteLogFile()
        End If

        If Not IsNothing(_rcvSocket) Then
            Try
                RemoveHandler _rcvSocket.DataArrival, AddressOf udpCOM_NoStripe_DataArrival
                RemoveHandler _rcvSocket.UDP_Error, AddressOf udpSocket_UDP_Error
            Catch ex As Exception
            End Try
        End If

        ' _rcvSocket is always created, but it listens on numData_PerfUDP only when messages are
        ' being sent and UDP is chosen as the conditions source. Its data goes to
        ' udpCOM_NoStripe_DataArrival.
        _rcvSocket = New clUPDSocket
        If (rdbSendNMEA_VSPARS.Checked Or rdbSendNMEA_TRIGGERS.Checked) And rdbData_UDP.Checked Then
            AddHandler _rcvSocket.UDP_Error, AddressOf udpSocket_UDP_Error
            AddHandler _rcvSocket.DataArrival, AddressOf udpCOM_NoStripe_DataArrival
            If Not _rcvSocket.UDP_Listen(CInt(numData_PerfUDP.Value)) Then
                epErrorProvider.SetError(numData_PerfUDP, "Receive port could not be opened")
                ErrMsg = "Receive port could not be opened"
                Call CloseSockets()
                Return False
            End If
            Threading.Thread.Sleep(100)
        End If

        'udpOut to DfW
        If chkRcvVSparsData.Checked And chkForwardStripesDataDfW.Checked Then
            ' Same IPv4 check as above, applied to txtDfWIP; errors are marked on that text box.
            Try

                Dim SplitValues_ As String() = Split(txtDfWIP.Text, ".")
                If IsNothing(SplitValues_) OrElse SplitValues_.Length <> 4 Then
                    Throw New Exception("Invalid ipV4 values")
                End If
                For k = 0 To UBound(SplitValues_)
                    If Not IsNumeric(SplitValues_(k)) _
                        OrElse CInt(SplitValues_(k)) > 255 Then _
                        Throw New Exception("Invalid ipV4 values")
                Next
            Catch ex As Exception
                epErrorProvider.SetError(txtDfWIP, ex.Message)
                ErrMsg = ex.Message
                Return False
            End Try
        End If
        ' A new _dfwSocket is created on every apply. It gets the error handler only when received
        ' data is being forwarded through chkForwardStripesDataDfW.
        _dfwSocket = New clUPDSocket
        If chkRcvVSparsData.Checked And chkForwardStripesDataDfW.Checked Then
            AddHandler _dfwSocket.UDP_Error, AddressOf udpSocket_UDP_Error
        End If

        'udpOut to iDataNet
        If chkRcvVSparsData.Checked And chkForwardStripesDataiDataNet.Checked Then

            ' Same IPv4 check, applied to txtiDataNetIP.
            Try

                Dim SplitValues_ As String() = Split(txtiDataNetIP.Text, ".")
                If IsNothing(SplitValues_) OrElse SplitValues_.Length <> 4 Then
                    Throw New Exception("Invalid ipV4 values")
                End If
                For k = 0 To UBound(SplitValues_)
                    If Not IsNumeric(SplitValues_(k)) _
                        OrElse CInt(SplitValues_(k)) > 255 Then _
                        Throw New Exception("Invalid ipV4 values")
                Next
            Catch ex As Exception
                epErrorProvider.SetError(txtiDataNetIP, ex.Message)
                ErrMsg = ex.Message
                Return False
            End Try
        End If
        ' _expSocket gets the error handler only when forwarding through
        ' chkForwardStripesDataiDataNet is enabled.
        _expSocket = New clUPDSocket
        If chkRcvVSparsData.Checked And chkForwardStripesDataiDataNet.Checked Then
            AddHandler _expSocket.UDP_Error, AddressOf udpSocket_UDP_Error
        End If

        Return True
    End Function

    Private Sub WriteLogFile()
        ' The log file goes in the folder of AppState.Data.EventsFilePath, with a name built from
        ' the current time.
        _logFilePath = System.IO.Path.GetDirectoryName(AppState.Data.EventsFilePath) & "" & Now.ToString("") & ""
        ' Appends _configFilePath followed by ASCII_13; WriteAllText with append set to True
        ' creates the file if it does not exist yet.
        My.Computer.FileSystem.WriteAllText(_logFilePath, _configFilePath & ASCII_13, True)
    End Sub

    ''' <summary>
    ''' Also runs when any data-source radio button changes, so changing the conditions source
    ''' closes the open sockets right away; ApplySettings opens them again. Errors while closing
    ''' each socket are swallowed so the next socket is still processed.
    ''' </summary>
    Private Sub CloseSockets() Handles rdbData_Exp.CheckedChanged, rdbData_DfW.CheckedChanged, rdbData_UDP.CheckedChanged, rdbData_Bravo.CheckedChanged, rdbData_None.CheckedChanged

        If Not IsNothing(_sendSocket) Then
            Try
                RemoveHandler _sendSocket.UDP_Error, AddressOf udpSocket_UDP_Error
                RemoveHandler _sendSocket.DataArrival, AddressOf udpCOM_DataArrival
                _sendSocket.Close()
                _sendSocket = Nothing
            Catch ex As Exception
            End Try
        End If

        If Not IsNothing(_rcvSocket) Then
            Try
                RemoveHandler _rcvSocket.UDP_Error, AddressOf udpSocket_UDP_Error
                RemoveHandler _rcvSocket.DataArrival, AddressOf udpCOM_DataArrival
                _rcvSocket.Close()
                _rcvSocket = Nothing
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Needs a _sendSocket created by ApplySettings; without one, it only posts a status message.
    ''' When rdbSendNMEA_Nothing is selected, nothing is sent.
    ''' </summary>
    Public Sub SendUDP_VSpars(sailsUp As clSailsUp, Comments_ As String, ByVal Trigger1_ As Boolean, Trigger2_ As Boolean)

        If IsNothing(_sendSocket) Then
            AppState.ErrorHandler.Message("Please open udp data port", CommonFilesUtil.clErrorHandling.MessageTypeEnum.DebugLogAndStatusBar)
            Exit Sub
        End If
        If rdbSendNMEA_Nothing.Checked Then Exit Sub

        '---Golden Momments
        If Trigger2_ And _elapsedCount = 0 Then
            _elapsedCount += 1
            _pendingName = Comments_

        ElseIf _elapsedCount > 0 And _elapsedCount < 3 Then
            _elapsedCount += 1
            Trigger2_ = True
            Comments_ = _pendingName

        Else
            Trigger2_ = False
            _elapsedCount = 0
        End If

        ' Characters 29, 31 and 0 become character 124, and 13 becomes 127. The comment is then
        ' cut to 100 characters.
        If IsNothing(Comments_) Then Comments_ = ""
        Comments_ = Comments_.Replace(ASCII_29, ASCII_124)
        Comments_ = Comments_.Replace(ASCII_31, ASCII_124)
        Comments_ = Comments_.Replace(ASCII_00, ASCII_124)
        Comments_ = Comments_.Replace(ASCII_13, ASCII_127)
        If Comments_.Length > 100 Then Comments_ = Mid(Comments_, 1, 100)
        '--------------------------------------------------------------------------------

        Dim NMEA_msg_to_send_ As String

        ' Trigger messages take priority when selected; if neither message type is selected, the
        ' method stops without sending.
        If rdbSendNMEA_TRIGGERS.Checked Then
            NMEA_msg_to_send_ = BuildAutoTriggerSailsMessage(sailsUp, Comments_, Trigger1_, Trigger2_)
        ElseIf rdbSendNMEA_VSPARS.Checked Then
            NMEA_msg_to_send_ = BuildSailsMessage(sailsUp, Comments_, Trigger1_, Trigger2_)    'Create udp vspars
        Else
            Exit Sub
        End If

        '================================================================================
        'Send
        _sendSocket.UDP_Send(SendIP, SendPort, NMEA_msg_to_send_)

        ' The event fires on every call where a trigger is set after stretching, so a golden
        ' moment raises it three times.
        If Trigger1_ Or Trigger2_ Then RaiseEvent VSparsUDPDataSent()

        '================================================================================
        'Show sent message
        If Me.Visible And btnShowHideMessage.Text = "Hide data display" And Not chkFreeze.Checked Then
            ' The sent text is logged only while the form is visible, the data display is shown
            ' and freeze is unchecked.
            AppState.ErrorHandler.Message("Sent: " & NMEA_msg_to_send_, CommonFilesUtil.clErrorHandling.MessageTypeEnum.DebugLog)
        End If
        Return

    End Sub

    ''' <summary>
    ''' Grid row k shows _scaledValues(k), so the rows must be in the same order as _labels. A NaN
    ''' value, or a value of -1 at row _errorCount, shows "--". Other values are rounded to one
    ''' decimal place, for example 12.34 becomes "12.3". With UDP as the source, rows after
    ''' _dataIndex keep their old text. Any exception, such as the grid having fewer rows than
    ''' _labels has entries, is swallowed.
    ''' </summary>
    Private Sub UpdateVarMappingGrid()
        Try
            If IsNothing(_labels) Then
#If DEBUG Then
                Stop
#End If
                Exit Try
            End If
            For k = 0 To UBound(_labels)
                If Double.IsNaN(_scaledValues(k)) OrElse (k = _errorCount And _scaledValues(k) = -1) Then
                    dgVarMapping.Rows(k).Cells("LastValue").Value = "--"
                Else
                    If rdbData_UDP.Checked And k > _dataIndex Then Continue For
                    dgVarMapping.Rows(k).Cells("LastValue").Value = Math.Round(_scaledValues(k), 1).ToString
                End If
            Next
        Catch ex As Exception
        End Try
        Return
    End Sub

End Class
