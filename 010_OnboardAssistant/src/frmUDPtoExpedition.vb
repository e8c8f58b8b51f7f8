' Configures and runs a UDP link to Expedition. The form holds the send IP and port and the
' receive IP. It derives the receive port as send port plus one and saves its registered controls
' to an XML init file. InitializeForm has to run first, because it sets the file and the control
' table that FormClosing later writes back. ResetUDP checks the settings against the other UDP
' forms kept in AppState, replaces the clUPDSocket and sends a "clientready" handshake. Socket
' events are marshalled onto the UI thread and written into a message log.
Imports AppCore
Imports CommonFilesUtil

Public Class frmUDPtoExpedition

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When True, closing the form only hides it and the connection stays open. Set it to False so
    ''' that a close really exits and drops the link.
    ''' </summary>
    Public Locked As Boolean = True

#Region "Set/Get Expedition form data"

    ''' <summary>
    ''' Maps control name to control for the controls registered in InitializeForm. Only these
    ''' controls are read from and written to the XML file; txtRcvPort is absent because it is
    ''' always recomputed.
    ''' </summary>
    Private _props As New Hashtable
    ''' <summary>
    ''' When True, the CheckedChanged and ValueChanged handlers return without acting.
    ''' </summary>
    Private _bSuspendEvents As Boolean
    ''' <summary>
    ''' Set on a real close so that socket events arriving afterwards are ignored instead of writing
    ''' to the closing form.
    ''' </summary>
    Private _bExiting As Boolean = False
    ''' <summary>
    ''' Reports whether the checkbox is enabled, not whether it is checked; ExpeditionOn gives the
    ''' checked state.
    ''' </summary>
    ReadOnly Property HasExpedition As Boolean
        Get
            Return Me.chkEnabled.Enabled
        End Get
    End Property
    ReadOnly Property ExpeditionOn As Boolean
        Get
            Return Me.chkEnabled.Checked
        End Get
    End Property
    Property SendIP As String
        Set(value As String)
            Me.txtSendIP.Text = value
        End Set
        Get
            Return Me.txtSendIP.Text
        End Get
    End Property
    ''' <summary>
    ''' If the NumericUpDown rejects the value, for example because it is out of range, the port
    ''' falls back to 5010. The receive port is then always send plus one, so 5010 gives 5011.
    ''' </summary>
    Property SendPort As Integer
        Set(value As Integer)
            Try
                Me.numSendPort.Value = value
            Catch ex As Exception
                Me.numSendPort.Value = 5010
            End Try
            Me.txtRcvPort.Text = Me.numSendPort.Value + 1
        End Set
        Get
            Return CInt(Me.numSendPort.Value)
        End Get
    End Property
    Property RcvIP As String
        Set(value As String)
            Me.txtRcvIP.Text = value
        End Set
        Get
            Return Me.txtRcvIP.Text
        End Get
    End Property
    ''' <summary>
    ''' If the text box does not hold a number, it is re-derived from the send port before CInt, so
    ''' the getter repairs the field rather than failing on bad text.
    ''' </summary>
    ReadOnly Property RcvPort As Integer
        Get
            If Not modUtilities.IsNumeric(Me.txtRcvPort.Text) Then
                Me.txtRcvPort.Text = Me.numSendPort.Value + 1
            End If
            Return CInt(Me.txtRcvPort.Text)
        End Get
    End Property

#End Region

#Region "Init Functions"

    Private _sInitFile As String
    ''' <summary>
    ''' Must be called once before the form is closed. Hashtable.Add throws on a duplicate key, so a
    ''' second call would fail at the first registration.
    ''' </summary>
    Public Sub InitializeForm(ByVal InitFile_ As String)
        Me._sInitFile = InitFile_
        'Register Controls
        _props.Add(Me.chkEnabled.Name, Me.chkEnabled)
        _props.Add(Me.txtSendIP.Name, Me.txtSendIP)
        _props.Add(Me.numSendPort.Name, Me.numSendPort)
        _props.Add(Me.txtRcvIP.Name, Me.txtRcvIP)
        ' The receive port is hidden and not user-editable; it is only ever derived from the send
        ' port.
        Me.lblRcvPort.Visible = False
        Me.txtRcvPort.Visible = False

        'Read Control Properties
        modUtilities.ReadFormControlsFromXML(Me._sInitFile, _props, "frmUDPtoExpedition", "")

        'Initialize Values
        Me.txtRcvPort.Text = Me.numSendPort.Value + 1
        ' Applies the checkbox state loaded from XML, so the settings panel is editable only when
        ' the link is enabled.
        Me.pnlMain.Enabled = Me.chkEnabled.Checked
    End Sub

#End Region

#Region "UDP Functions"
    ''' <summary>
    ''' The single socket for this form. Nothing means no open connection, which is what SendUDP and
    ''' CloseConx test.
    ''' </summary>
    Dim _UDP As clUPDSocket                     'declare a global to hold the reference to my wrapper class
    ''' <summary>
    ''' Stops at the first failure, fills err and marks the offending control with the error
    ''' provider, then returns False. On success err stays empty. The order is: close the old link,
    ''' check both IPs, check the ports, check the other clients, open the listener, send the
    ''' handshake.
    ''' </summary>
    Public Function ResetUDP(ByRef err As String) As Boolean
        err = ""
        ' Closing first means that a failed check later on still leaves no socket open.
        Me.CloseConx()
        Me.epErrorProvider.Clear()

        'Verify valid IP
        Try
            Dim octIP As String() = Split(Me.txtSendIP.Text, ".")
            If IsNothing(octIP) OrElse octIP.Length <> 4 Then
                Throw New Exception("Invalid IP Address")
            End If
            For x As Integer = 0 To UBound(octIP)
                If (Not modUtilities.IsNumeric(octIP(x)) OrElse CInt(octIP(x)) > 255) Then
                    Throw New Exception("Invalid IP Address")
                End If
            Next
        Catch ex As Exception
            Me.epErrorProvider.SetError(Me.txtSendIP, ex.Message)
            err = ex.Message
            Return False
        End Try
        Try
            Dim octIP As String() = Split(Me.txtRcvIP.Text, ".")
            If IsNothing(octIP) OrElse octIP.Length <> 4 Then
                Throw New Exception("Invalid IP Address")
            End If
            For x As Integer = 0 To UBound(octIP)
                If (Not modUtilities.IsNumeric(octIP(x)) OrElse CInt(octIP(x)) > 255) Then
                    Throw New Exception("Invalid IP Address")
                End If
            Next
        Catch ex As Exception
            Me.epErrorProvider.SetError(Me.txtRcvIP, ex.Message)
            err = ex.Message
            Return False
        End Try

        If Me.numSendPort.Value = CDbl(Me.txtRcvPort.Text) Then
            Me.epErrorProvider.SetError(Me.numSendPort, "Send and receive ports must be different.")
            err = "Send and receive ports must be different."
            Return False
        Else
            'Verify that no other clients are open
            If AppState.IsAdrenaOn And AppState.AdrenaEnabled Then
                If Me.numSendPort.Value = AppState.frmUDP_ADRN.SendPort Or Me.numSendPort.Value = AppState.frmUDP_ADRN.RcvPort Then
                    Me.epErrorProvider.SetError(Me.numSendPort, "Send port already in Use")
                    err = "Send port already in Use"
                    Return False
                End If
                If CDbl(Me.txtRcvPort.Text) = AppState.frmUDP_ADRN.SendPort Or CDbl(Me.txtRcvPort.Text) = AppState.frmUDP_ADRN.RcvPort Then
                    Me.epErrorProvider.SetError(Me.numSendPort, "Send port already in Use")
                    err = "Send port already in Use"
                    Return False
                End If
            End If
            ' For Bravo and iDataNet, only their send port is compared with our send and receive
            ' ports.
            If AppState.IsBravoOn AndAlso Me.numSendPort.Value = AppState.frmUDP_BRAVO.SendPort Then
                Me.epErrorProvider.SetError(Me.numSendPort, "Send port already in Use")
                err = "Send port already in Use"
                Return False
            ElseIf AppState.IsBravoOn AndAlso CDbl(Me.txtRcvPort.Text) = AppState.frmUDP_BRAVO.SendPort Then
                Me.epErrorProvider.SetError(Me.numSendPort, "Send port already in Use")
                err = "Send port already in Use"
                Return False
            End If
            If AppState.IsiDataNetOn AndAlso Me.numSendPort.Value = AppState.frmUDP_iDataNet.SendPort Then
                Me.epErrorProvider.SetError(Me.numSendPort, "Send port already in Use")
                err = "Send port already in Use"
                Return False
            ElseIf AppState.IsiDataNetOn AndAlso CDbl(Me.txtRcvPort.Text) = AppState.frmUDP_iDataNet.SendPort Then
                Me.epErrorProvider.SetError(Me.numSendPort, "Send port already in Use")
                err = "Send port already in Use"
                Return False
            End If
            ' As with ADRN, both VSP ports are compared against both of ours.
            If AppState.IsVSparsOn AndAlso (Me.numSendPort.Value = AppState.frmUDP_VSP.SendPort Or Me.numSendPort.Value = AppState.frmUDP_VSP.RcvPort) Then
                Me.epErrorProvider.SetError(Me.numSendPort, "Send port already in Use")
                err = "Send port already in Use"
                Return False
            ElseIf AppState.IsVSparsOn AndAlso (CDbl(Me.txtRcvPort.Text) = AppState.frmUDP_VSP.SendPort Or CDbl(Me.txtRcvPort.Text) = AppState.frmUDP_VSP.RcvPort) Then
                Me.epErrorProvider.SetError(Me.numSendPort, "Send port already in Use")
                err = "Send port already in Use"
                Return False
            End If

            'Close the current UDP object if it is open
            If Not IsNothing(_UDP) Then
                RemoveHandler _UDP.DataArrival, AddressOf Me.UDP_DataArrival
                RemoveHandler _UDP.UDP_Error, AddressOf Me.UDP_APP_ERROR
                RemoveHandler _UDP.UDP_Info, AddressOf Me.UDP_INFORM
                Try
                    _UDP.Close()
                Catch ex As Exception
                End Try
            End If

            'Reset the UDP, opening the listener
            _UDP = New clUPDSocket()
            AddHandler _UDP.DataArrival, AddressOf Me.UDP_DataArrival
            AddHandler _UDP.UDP_Error, AddressOf Me.UDP_APP_ERROR
            AddHandler _UDP.UDP_Info, AddressOf Me.UDP_INFORM
            ' The listener is opened on RcvPort before the handshake goes out, so a reply has
            ' somewhere to arrive.
            Dim bOk As Boolean = _UDP.UDP_Listen(Me.RcvPort)
            If Not bOk Then
                Me.epErrorProvider.SetError(Me.numSendPort, "Receive port could not be opened.")
                err = "Receive port could not be opened."
                Return False
            End If
            System.Threading.Thread.Sleep(100)

            'Send the notice of a new client
            Me.SendUDP("clientready:" & Me.txtRcvIP.Text & ":" & Me.RcvPort())

            Return True
        End If
    End Function
    ''' <summary>
    ''' Sends "client_dropping" and waits 200 ms before closing the socket. Any exception is
    ''' swallowed, and if it happens before the last line, _UDP is not cleared.
    ''' </summary>
    Public Sub CloseConx()
        If Not IsNothing(Me._UDP) Then
            Try
                Me.SendUDP("client_dropping")
                System.Threading.Thread.Sleep(200)
                RemoveHandler _UDP.UDP_Error, AddressOf Me.UDP_APP_ERROR
                RemoveHandler _UDP.UDP_Info, AddressOf Me.UDP_INFORM
                RemoveHandler _UDP.DataArrival, AddressOf Me.UDP_DataArrival
                _UDP.Close()
                _UDP = Nothing
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Empty messages are ignored. With no socket, the problem is reported to the error handler and
    ''' the log instead of throwing. The "test message" wording is used for every send.
    ''' </summary>
    Public Sub SendUDP(ByVal msg As String)
        If msg = "" Then
            Exit Sub
        End If
        If IsNothing(Me._UDP) Then
            AppState.ErrorHandler.Message("Cannot send test message, no connection is currently open.", clErrorHandling.MessageTypeEnum.FAULT)
            UDP_STATUS_INFORM("Cannot send test message, no connection is currently open.")
            Exit Sub
        End If
        Try
            Me._UDP.UDP_Send(SendIP, SendPort, msg)
            ' "hh" is a 12-hour clock with no AM/PM marker in the logged timestamp.
            Me.UDP_PERFORMANCE_INFORM(Now.ToString("[hh:mm:ss]") & " - To Expedition:  " & msg)
        Catch ex As Exception
            AppState.ErrorHandler.Message("Failed to send message. " & ex.Message, clErrorHandling.MessageTypeEnum.FAULT)
            UDP_STATUS_INFORM("Failed to send message. " & ex.Message)
        End Try
    End Sub
    Private Sub UDP_PERFORMANCE_INFORM(ByVal d As String)
        UDP_INFORM(d, Color.Blue, FontStyle.Regular)
    End Sub
    Private Sub UDP_DATA_INFORM(ByVal d As String)
        UDP_INFORM(d, Color.Red, FontStyle.Italic)
    End Sub
    Private Sub UDP_STATUS_INFORM(ByVal d As String)
        UDP_INFORM(d, SystemColors.WindowText, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' New text is inserted at position 0, so the newest entries are at the top. Once the log
    ''' passes 10000 characters it is cut to its first 5000, which keeps the newest lines. Errors
    ''' while writing are ignored.
    ''' </summary>
    Private Sub UDP_INFORM(ByVal d As String, ByVal e As Color, ByVal f As FontStyle)
        Try
            If Me.txtMessage.Text.Length > 10000 Then
                Me.txtMessage.Text = Mid(Me.txtMessage.Text, 1, 5000)
            End If
            Me.txtMessage.Select(0, 0)
            Me.txtMessage.SelectionFont = New System.Drawing.Font(Control.DefaultFont, f)
            Me.txtMessage.SelectionColor = e
            Me.txtMessage.SelectedText = d & vbCrLf
            Me.txtMessage.Refresh()
        Catch ex As Exception
            'Cannot print message
        End Try
    End Sub

#End Region

#Region "Control event handlers"

    Private Sub frmUDPtoExpedition_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.btnTestConx.Image = ImageResources.help24
    End Sub

    ''' <summary>
    ''' Settings are saved on every close attempt, including one that only hides the form.
    ''' </summary>
    Private Sub frmUDPtoExpedition_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'save control settings
        modUtilities.WriteFormControlsToXML(Me._sInitFile, _props, "frmUDPtoExpedition", "")

        ' Cancelling the close and hiding the form keeps the socket and handlers alive while
        ' Locked.
        If Me.Locked Then
            e.Cancel = True
            Me.Visible = False
        Else
            Me._bExiting = True
            CloseConx()
        End If
    End Sub
    Private Sub chkEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnabled.CheckedChanged
        If Me._bSuspendEvents Then
            Exit Sub
        End If
        'Refresh the panel
        Me.pnlMain.Enabled = Me.chkEnabled.Checked
    End Sub
    Private Sub btnResetUDP_Click(sender As Object, e As EventArgs) Handles btnResetUDP.Click
        Dim sErr As String = ""
        Me.UDP_STATUS_INFORM("Starting connection...")

        Dim bOK As Boolean = ResetUDP(sErr)
        ' The call counts as failed if ResetUDP returns False or leaves any text in err.
        If Not bOK Or sErr <> "" Then
            AppState.ErrorHandler.Message("Failed to create communication socket. " & sErr, clErrorHandling.MessageTypeEnum.FAULT)
            UDP_STATUS_INFORM("Failed to create communication socket. " & sErr)
            Me.btnTestConx.Image = ImageResources.delete24
        Else
            Me.btnTestConx.Image = ImageResources.help24
        End If
    End Sub
    ''' <summary>
    ''' All three socket handlers follow one pattern. Off the UI thread, they re-invoke themselves
    ''' through txtMessageCallback; any exception from Invoke is swallowed. On the UI thread, they
    ''' write to the log.
    ''' </summary>
    Private Sub UDP_APP_ERROR(ByVal msg As String)
        If Me._bExiting Then
            Exit Sub
        End If
        If Me.txtMessage.InvokeRequired Then
            Dim d As New txtMessageCallback(AddressOf UDP_APP_ERROR)
            Try
                Dim bOK As Object = Me.Invoke(d, New Object() {msg})
            Catch ex As Exception
            End Try
        Else
            UDP_STATUS_INFORM("Error: " & msg)
        End If
    End Sub
    ''' <summary>
    ''' This one-argument overload handles the socket's Info event. It is separate from the
    ''' three-argument log writer above.
    ''' </summary>
    Private Sub UDP_INFORM(ByVal msg As String)
        If Me._bExiting Then
            Exit Sub
        End If
        If Me.txtMessage.InvokeRequired Then
            Dim d As New txtMessageCallback(AddressOf UDP_INFORM)
            Try
                Dim bOK As Object = Me.Invoke(d, New Object() {msg})
            Catch ex As Exception
            End Try
        Else
            UDP_STATUS_INFORM("Info: " & msg)
        End If
    End Sub
    Private Sub UDP_DataArrival(ByVal msg As String)
        If Me._bExiting Then
            Exit Sub
        End If
        If Me.txtMessage.InvokeRequired Then
            Dim d As New txtMessageCallback(AddressOf UDP_DataArrival)
            Try
                Dim bOK As Object = Me.Invoke(d, New Object() {msg})
            Catch ex As Exception
            End Try
        Else
            UDP_DATA_INFORM(Now.ToString("[hh:mm:ss]") & " - From Expedition:  " & msg)
            ' The reply is compared without regard to case. "CLIENTREADYHS" marks the link as
            ' established and switches the test button to the accept image.
            If msg.ToUpper() = "CLIENTREADYHS" Then
                Me.btnTestConx.Image = ImageResources.accept24
                AppState.ErrorHandler.Message("Expedition Connection Established", clErrorHandling.MessageTypeEnum.FAULT)
                UDP_STATUS_INFORM("Expedition Connection Established")
            End If
        End If
    End Sub
    Delegate Sub txtMessageCallback(ByVal msg As String)
    ''' <summary>
    ''' The button shows the delete image until a CLIENTREADYHS reply arrives, so a test that gets
    ''' no answer leaves it showing failure. The "clientreadycl" variant of the handshake is sent.
    ''' </summary>
    Private Sub btnTestConx_Click(sender As Object, e As EventArgs) Handles btnTestConx.Click
        'Send test message
        Me.btnTestConx.Image = ImageResources.delete24
        Me.SendUDP("clientreadycl:" & Me.txtRcvIP.Text & ":" & Me.RcvPort())
    End Sub
    ''' <summary>
    ''' Keeps the hidden receive port at send plus one whenever the user changes the send port.
    ''' </summary>
    Private Sub numSendPort_ValueChanged(sender As Object, e As EventArgs) Handles numSendPort.ValueChanged
        If Me._bSuspendEvents Then
            Exit Sub
        End If
        'Change the receive port
        Me.txtRcvPort.Text = Me.numSendPort.Value + 1
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region

End Class
