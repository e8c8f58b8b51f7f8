' Runs one UDP link from a form: the user sets a send IP and port, the receive port is always
' derived as send port plus one, and the settings persist to an XML init file. InitializeForm must
' run first, because it records the init file and the controls that FormClosing later saves.
' ResetUDP closes any old socket, validates the addresses and ports, opens a new clUPDSocket,
' wires its events and sends a test message. Socket events are marshalled onto the UI thread and
' logged, newest first, into a colour-coded rich text box.
Imports CommonFilesUtil
Imports AppCore

Public Class frmUDPtoAdrena
#Region "External References"
    ''' <summary>
    ''' Reports whether the checkbox is enabled at all, unlike AdrenaOn, which reports whether it is
    ''' ticked.
    ''' </summary>
    Public ReadOnly Property HasAdrena As Boolean
        Get
            Return chkEnabled.Enabled
        End Get
    End Property
    Public ReadOnly Property AdrenaOn As Boolean
        Get
            Return chkEnabled.Checked
        End Get
    End Property
    Public Property SendIP As String
        Get
            Return txtSendIP.Text
        End Get
        Set(value As String)
            txtSendIP.Text = value
        End Set
    End Property
    ''' <summary>
    ''' If the value is outside the NumericUpDown range, setting Value throws, and the port falls
    ''' back to 5000; the receive port then follows, e.g. 6000 gives 6001.
    ''' </summary>
    Public Property SendPort As Integer
        Get
            Return Convert.ToInt32(numSendPort.Value)
        End Get
        Set(value As Integer)
            Try
                numSendPort.Value = value
            Catch ex As Exception
                numSendPort.Value = 5000
            End Try
            txtRcvPort.Text = numSendPort.Value + 1
        End Set
    End Property
    Private Property RcvIP As String
        Get
            Return txtRcvIP.Text
        End Get
        Set(value As String)
            txtRcvIP.Text = value
        End Set
    End Property
    ''' <summary>
    ''' When the hidden text is not numeric, it is first rewritten to send port plus one, so a send
    ''' port of 5000 yields 5001 instead of a conversion error.
    ''' </summary>
    Public ReadOnly Property RcvPort As Integer
        Get
            If Not modUtilities.IsNumeric(txtRcvPort.Text) Then
                txtRcvPort.Text = numSendPort.Value + 1
            End If

            Return CInt(txtRcvPort.Text)
        End Get
    End Property
    ''' <summary>
    ''' Call this once, before the form closes; a second call would add the same keys again, and
    ''' Hashtable.Add throws on duplicate keys.
    ''' </summary>
    Public Sub InitializeForm(InitFile_ As String)
        iniFile = InitFile_                                     'capture the name of the initialization file
        ' txtRcvPort is not saved because it is recomputed from the send port once loading
        ' finishes.
        hshControls.Add(chkEnabled.Name, chkEnabled)            'list all the controls we'd like to save
        hshControls.Add(txtSendIP.Name, txtSendIP)
        hshControls.Add(numSendPort.Name, numSendPort)
        hshControls.Add(txtRcvIP.Name, txtRcvIP)

        lblRcvPort.Visible = False                              'default to invisible
        txtRcvPort.Visible = False

        ' The section name matches the one FormClosing writes with, so saved values round-trip.
        ReadFormControlsFromXML(iniFile, hshControls, "frmUDPtoAdrena", "")

        txtRcvPort.Text = numSendPort.Value + 1
        pnlMain.Enabled = chkEnabled.Checked
    End Sub
    Public Delegate Sub txtMessageCallback(ByVal msg As String)
    Private Sub frmUDPtoAdrena_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
    ''' <summary>
    ''' Settings are saved on every close attempt. While Locked is True (its default), closing only
    ''' hides the form, so the instance and its socket survive. Otherwise _closing stops queued
    ''' callbacks from writing to the log before the connection is closed.
    ''' </summary>
    Private Sub frmUDPtoAdrena_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        WriteFormControlsToXML(iniFile, hshControls, "frmUDPtoAdrena", "")
        If Locked Then                                          'we want to keep form (and tracking) open all the time so lock it
            e.Cancel = True                                     '...stops the 'X' from dumping the form
            Visible = False
        Else
            _closing = True
            CloseConx()
        End If
    End Sub

    ''' <summary>
    ''' While _resetctrls is set, the change is ignored and the panel keeps its state.
    ''' </summary>
    Private Sub chkEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnabled.CheckedChanged
        If _resetctrls Then
            Exit Sub
        End If
        pnlMain.Enabled = chkEnabled.Checked
    End Sub
    ''' <summary>
    ''' Failure is either a False return or a non-empty err. On success the icon becomes help24 and
    ''' stays there until a "[test reply]" arrives in txtMessage_DataArrival.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnResetUDP.Click
        Dim err As String = ""
        eUDP_Info("Attempting Reset...")
        If ResetUDP(err) = False Or err <> "" Then
            AppState.ErrorHandler.Message("RESET FAILED: " & err, clErrorHandling.MessageTypeEnum.Errors)
            eUDP_Info("RESET FAILED: " & err)
            btnTestConx.Image = ImageResources.delete24
        Else
            btnTestConx.Image = ImageResources.help24
        End If
    End Sub
    ''' <summary>
    ''' Socket events may be raised off the UI thread; if so, the same method is re-invoked
    ''' synchronously on the UI thread. Exceptions from Invoke, such as a disposed form, are
    ''' swallowed.
    ''' </summary>
    Private Sub txtMessage_Error(msg As String)
        If _closing Then Exit Sub
        If txtMessage.InvokeRequired Then
            Dim txtCallBack As txtMessageCallback = New txtMessageCallback(AddressOf txtMessage_Error)
            Try
                Dim res As Object = Invoke(txtCallBack, New Object() {msg})
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        eUDP_Info("ERROR: " & msg)
    End Sub
    Private Sub txtMessage_Info(msg As String)
        If _closing Then Exit Sub
        If txtMessage.InvokeRequired Then
            Dim txtCallBack As txtMessageCallback = New txtMessageCallback(AddressOf txtMessage_Info)
            Try
                Invoke(txtCallBack, New Object() {msg})
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        eUDP_Info("INFO: " & msg)
    End Sub
    ''' <summary>
    ''' Each arrival is logged with a timestamp, e.g. "14:03:22 Received: [test reply]"; only that
    ''' exact text marks the test as successful.
    ''' </summary>
    Private Sub txtMessage_DataArrival(msg As String)
        If _closing Then Exit Sub
        If txtMessage.InvokeRequired Then
            Dim txtCallBack As txtMessageCallback = New txtMessageCallback(AddressOf txtMessage_DataArrival)
            Try
                Dim res As Object = Invoke(txtCallBack, New Object() {msg})
            Catch ex As Exception

            End Try
            Exit Sub
        End If

        Dim tmp As DateTime = Now
        eUDP_Report(tmp.ToString("HH:mm:ss") & " Received: " & msg)
        If msg = "[test reply]" Then
            btnTestConx.Image = ImageResources.accept24
            AppState.ErrorHandler.Message("RESET SUCCESSFUL: ", clErrorHandling.MessageTypeEnum.Errors)
            eUDP_Info("RESET SUCCESSFUL: ")
        End If
    End Sub
    ''' <summary>
    ''' The icon is set to failed first, so it only turns to accepted if a reply arrives. The
    ''' receive port is appended, e.g. "[test request] 5001", so the peer knows where to answer.
    ''' </summary>
    Private Sub btnTestConx_click(sender As Object, e As EventArgs) Handles btnTestConx.Click
        btnTestConx.Image = ImageResources.delete24
        SendUDP("[test request] " & RcvPort)
    End Sub

    Private Sub numSendPort_ValueChanged(sender As Object, e As EventArgs) Handles numSendPort.ValueChanged
        If _resetctrls Then Exit Sub
        txtRcvPort.Text = numSendPort.Value + 1
    End Sub
    Private Sub btnClose_click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


#End Region
#Region "Internal Logic"
    Public Locked As Boolean = True
    Private hshControls As New Hashtable

    Private _resetctrls As Boolean
    Private _closing As Boolean = False
    Private iniFile As String
    ''' <summary>
    ''' Stays Nothing until ResetUDP succeeds and again after a clean CloseConx; SendUDP checks it
    ''' before sending.
    ''' </summary>
    Private UDP As clUPDSocket
#End Region
    ''' <summary>
    ''' Steps run in order and stop at the first failure, setting err and an error-provider mark:
    ''' close the old link, validate both IPs, check the port pair, check against other active UDP
    ''' forms, then rebuild the socket.
    ''' </summary>
    Public Function ResetUDP(ByRef err As String) As Boolean
        err = ""
        CloseConx()
        epErrorProvider.Clear()

        'Validate Send IP address format
        Try
            Dim values() As String = Split(txtSendIP.Text, ".")
            If IsNothing(values) OrElse values.Length <> 4 Then Throw New Exception("Invalid Data")
            For iLoop = 0 To UBound(values)
                If Not modUtilities.IsNumeric(values(iLoop)) OrElse CInt(values(iLoop)) > 255 Then
                    Throw New Exception("Invalid Data")
                End If
            Next
        Catch ex As Exception
            epErrorProvider.SetError(txtSendIP, ex.Message)
            err = ex.Message
            Return False
        End Try

        'Validate Rcv IP address format
        Try
            ' Same dotted-quad check as the send IP, with its own message and error-provider
            ' target.
            Dim values() As String = Split(txtRcvIP.Text, ".")
            If IsNothing(values) OrElse values.Length <> 4 Then Throw New Exception("Invalid IP Address")
            For iLoop = 0 To UBound(values)
                If Not modUtilities.IsNumeric(values(iLoop)) OrElse CInt(values(iLoop)) > 255 Then
                    Throw New Exception("Invalid IP Address")
                End If
            Next
        Catch ex As Exception
            epErrorProvider.SetError(txtRcvIP, ex.Message)
            err = ex.Message
            Return False
        End Try

        'make sure ports don't match
        If numSendPort.Value = txtRcvPort.Text Then
            epErrorProvider.SetError(numSendPort, "Ports cannot match")
            err = "Ports cannot match"
            Return False
        End If

        'make sure ports don't match other open ports
        If AppState.IsExpeditionOn And AppState.ExpRunning Then
            If numSendPort.Value = AppState.frmUDP_EXP.SendPort Or numSendPort.Value = AppState.frmUDP_EXP.RcvPort Then
                epErrorProvider.SetError(numSendPort, "Ports cannot match other UDP ports")
                err = "Ports cannot match other UDP ports"
                Return False
            End If
            If txtRcvPort.Text = AppState.frmUDP_EXP.SendPort Or txtRcvPort.Text = AppState.frmUDP_EXP.RcvPort Then
                epErrorProvider.SetError(numSendPort, "Ports cannot match other UDP ports")
                err = "Ports cannot match other UDP ports"
                Return False
            End If
        End If
        If AppState.IsiDataNetOn Then
            If numSendPort.Value = AppState.frmUDP_iDataNet.SendPort Then
                epErrorProvider.SetError(numSendPort, "Ports cannot match other UDP ports")
                err = "Ports cannot match other UDP ports"
                Return False
            End If
            If txtRcvPort.Text = AppState.frmUDP_iDataNet.SendPort Then
                epErrorProvider.SetError(numSendPort, "Ports cannot match other UDP ports")
                err = "Ports cannot match other UDP ports"
                Return False
            End If
        End If
        If AppState.IsBravoOn Then
            If numSendPort.Value = AppState.frmUDP_BRAVO.SendPort Then
                epErrorProvider.SetError(numSendPort, "Ports cannot match other UDP ports")
                err = "Ports cannot match other UDP ports"
                Return False
            End If
            If txtRcvPort.Text = AppState.frmUDP_BRAVO.SendPort Then
                epErrorProvider.SetError(numSendPort, "Ports cannot match other UDP ports")
                err = "Ports cannot match other UDP ports"
                Return False
            End If
        End If
        If AppState.IsVSparsOn Then
            If numSendPort.Value = AppState.frmUDP_VSP.SendPort Or numSendPort.Value = AppState.frmUDP_VSP.RcvPort Then
                epErrorProvider.SetError(numSendPort, "Ports cannot match other UDP ports")
                err = "Ports cannot match other UDP ports"
                Return False
            End If
            If txtRcvPort.Text = AppState.frmUDP_VSP.SendPort Or txtRcvPort.Text = AppState.frmUDP_VSP.RcvPort Then
                epErrorProvider.SetError(numSendPort, "Ports cannot match other UDP ports")
                err = "Ports cannot match other UDP ports"
                Return False
            End If
        End If

        'OK, IP info looks good, lets try to set it up...
        If Not IsNothing(UDP) Then RemoveHandler UDP.DataArrival, AddressOf txtMessage_DataArrival
        If Not IsNothing(UDP) Then RemoveHandler UDP.UDP_Error, AddressOf txtMessage_Error
        If Not IsNothing(UDP) Then RemoveHandler UDP.UDP_Info, AddressOf txtMessage_Info
        If Not IsNothing(UDP) Then
            Try
                UDP.Close()
            Catch ex As Exception
            End Try
        End If
        UDP = New clUPDSocket
        AddHandler UDP.DataArrival, AddressOf txtMessage_DataArrival
        AddHandler UDP.UDP_Error, AddressOf txtMessage_Error
        AddHandler UDP.UDP_Info, AddressOf txtMessage_Info
        Dim res As Boolean = UDP.UDP_Listen(RcvPort)
        If Not res Then
            err = "Unable to listen on port " & RcvPort
            Return False
        End If
        System.Threading.Thread.Sleep(100)
        SendUDP("Test Connection: Please Send " & txtRcvIP.Text & ":" & RcvPort)
        Return True
    End Function
    ''' <summary>
    ''' Notifies the peer with "Close Connection" and waits 200 ms before unhooking and closing. Any
    ''' exception leaves UDP as it was, which ResetUDP handles.
    ''' </summary>
    Public Sub CloseConx()
        If Not IsNothing(UDP) Then
            Try
                SendUDP("Close Connection")
                System.Threading.Thread.Sleep(200)                           'allow time for message to be delivered...
                RemoveHandler UDP.UDP_Error, AddressOf txtMessage_Error
                RemoveHandler UDP.UDP_Info, AddressOf txtMessage_Info
                RemoveHandler UDP.DataArrival, AddressOf txtMessage_DataArrival
                UDP.Close()
                UDP = Nothing
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Empty messages are dropped. With no socket, or when the send fails, the problem is logged
    ''' and reported rather than thrown. Target IP and port are read from the controls at each call.
    ''' </summary>
    Public Sub SendUDP(msg As String)
        If msg = "" Then Exit Sub
        If IsNothing(UDP) Then
            AppState.ErrorHandler.Message("Connections Not initialized; please reset", clErrorHandling.MessageTypeEnum.Errors)
            eUDP_Info("Connections Not initialized; please reset")
            Exit Sub
        End If
        Try
            UDP.UDP_Send(SendIP, SendPort, msg)
            Dim tmp As DateTime = Now
            eUDP_Send(tmp.ToString("HH:mm:ss") & " Sent: " & msg)
        Catch ex As Exception
            AppState.ErrorHandler.Message("Send failed: " & ex.Message, clErrorHandling.MessageTypeEnum.Errors)
            eUDP_Info("Send failed: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Colour key: sent messages are blue regular, received are red italic, info is bold in the
    ''' window text colour.
    ''' </summary>
    Private Sub eUDP_Send(d As String)
        Report(d, Color.Blue, FontStyle.Regular)
    End Sub
    Private Sub eUDP_Report(d As String)
        Report(d, Color.Red, FontStyle.Italic)
    End Sub
    Private Sub eUDP_Info(d As String)
        Report(d, SystemColors.WindowText, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' New lines are inserted at the top, so once the log passes 10000 characters it keeps the
    ''' first 5000, which are the newest, and drops the oldest. Display errors are swallowed so
    ''' logging never breaks the caller.
    ''' </summary>
    Private Sub Report(d As String, c As Color, s As FontStyle)
        Try
            If txtMessage.Text.Length > 10000 Then
                txtMessage.Text = Mid(txtMessage.Text, 1, 5000)
            End If
            txtMessage.Select(0, 0)
            txtMessage.SelectionFont = New Font(DefaultFont, s)
            txtMessage.SelectionColor = c
            txtMessage.SelectedText = d & vbCrLf
            txtMessage.Refresh()
        Catch ex As Exception

        End Try
    End Sub

End Class
