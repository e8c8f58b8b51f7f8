''' <summary>
''' Sends status text from any thread to Windows Forms controls, a log file and message boxes, and
''' sends and receives ASCII text over UDP. clTextBoxMessage and clErrorHandlingSimple hold
''' references to controls supplied by Initialize or the Set methods. When called off the UI thread,
''' each update runs itself again through the control's Invoke, so the real work always happens on
''' the UI thread. clErrorHandlingSimple chooses its outputs from MessageTypeEnum bit flags combined
''' with Or. clUPDSocket keeps a send socket ready from construction, and UDP_Listen binds a
''' listener whose background thread raises DataArrival for each datagram until CloseUDPListener
''' stops it.
''' </summary>
Public Class clTextBoxMessage
    ''' <summary>
    ''' Stays Nothing until SetTextBox runs, and while it is Nothing every Message call returns
    ''' without output.
    ''' </summary>
    Private txtMessageTextBox_ As System.Windows.Forms.TextBox = Nothing

    ' Encapsulated TextBoxMessages class

    ' Errors are maintained in a control TextBox placed in the user form where its visibility can be controlled

    ' Textbox Callback

    Delegate Sub ehMessageCallback(ByVal strMessageString As String)

    ''' <summary>
    ''' Stores the reference only, so later Message calls write to whichever box was set last;
    ''' passing Nothing turns output off again.
    ''' </summary>
    Sub SetTextBox(ByRef txtTextBox As System.Windows.Forms.TextBox)
        ' set the textbox object
        Try
            txtMessageTextBox_ = txtTextBox
        Catch ex As System.Exception
        End Try
    End Sub

    ' Add Normal text
    Sub Message(ByVal strMessageString As String)
        Try
            ' add message to text box control or document
            If IsNothing(txtMessageTextBox_) = False Then

                ' On a worker thread the control is not touched here; the same text goes back into
                ' Message through Invoke, which runs on the control's UI thread and waits, so the
                ' Else branch only runs on that thread.
                If txtMessageTextBox_.InvokeRequired Then
                    Dim d As New ehMessageCallback(AddressOf Message)
                    Try
                        Dim temp = Me.txtMessageTextBox_.Invoke(d, New Object() {strMessageString})
                    Catch ex As System.Exception
                    End Try
                Else
                    ' Keeps the box bounded: Mid is 1-based, so 10,001 characters become
                    ' characters 5,000 to 10,001, that is 5,002 characters, before the new line is
                    ' added.
                    If txtMessageTextBox_.Text.Length > 10000 Then
                        txtMessageTextBox_.Text = Mid(txtMessageTextBox_.Text, 5000)
                    End If
                    Try
                        ' Selecting everything makes the SelectedText assignment below replace the
                        ' whole content, and ScrollToCaret keeps the newest lines in view; a
                        ' failure here is ignored so the text is still written.
                        txtMessageTextBox_.SelectAll()
                        txtMessageTextBox_.ScrollToCaret()
                    Catch ex As System.Exception
                    End Try
                    ' Rewrites the full text as the old text, the A.t.ex(2296) text, then the
                    ' message; an empty box gets no separator, so the first message starts at the
                    ' beginning.
                    txtMessageTextBox_.SelectedText = IIf(txtMessageTextBox_.Text <> "", txtMessageTextBox_.Text & A.t.ex(2296), "") & strMessageString
                    ' Repaints at once, so the message shows even while the UI thread is busy with
                    ' the caller's work.
                    txtMessageTextBox_.Refresh()
                End If
            End If
        Catch ex As System.Exception

        End Try
    End Sub

End Class
''' <summary>
''' Failures in sending, listening and closing are reported through UDP_Error instead of being
''' thrown, and progress through UDP_Info.
''' </summary>
Public Class clUPDSocket
    ''' <summary>
    ''' Created with the object and not bound to a port, so UDP_Send needs no setup call; once
    ''' CloseUDPSender clears it, it is not created again.
    ''' </summary>
    Private udpSender As Net.Sockets.UdpClient = New Net.Sockets.UdpClient 'send socket
    Private udpListener As Net.Sockets.UdpClient 'listener socket
    ''' <summary>
    ''' Set by UDP_Listen before the thread starts; UDP_Receive reads it for each receive endpoint.
    ''' </summary>
    Public ListenPort As Integer  'current listening port
    Private thrListener As System.Threading.Thread 'listener thread

    ''' <summary>
    ''' Raised on the listener thread, not the UI thread, so a handler that updates controls must
    ''' marshal, as clTextBoxMessage.Message does.
    ''' </summary>
    Public Event DataArrival(ByVal Data As String)
    Public Event UDP_Error(ByVal Description As String)
    Public Event UDP_Info(ByVal Description As String)

    ''' <summary>
    ''' Text is encoded as ASCII, so characters outside that range go out as question marks;
    ''' EnableBroadcast lets IP be a broadcast address.
    ''' </summary>
    Sub UDP_Send(ByVal IP As String, ByVal Port As Integer, ByVal Data As String)
        Try
            '---------Send Part--------
            Dim SendBuffer As Byte() = System.Text.Encoding.ASCII.GetBytes(Data)
            Dim x As Boolean = udpSender.Client.Connected
            udpSender.EnableBroadcast = True
            udpSender.Client.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.ReuseAddress, True)
            udpSender.Send(SendBuffer, SendBuffer.Length, IP, Port)

        Catch ex As Exception
            ' Any failure, including a send after CloseUDPSender has cleared udpSender, ends here
            ' as a UDP_Error event.
            RaiseEvent UDP_Error(A.t.ex(15580) & ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the socket is bound and the thread started; on failure it raises UDP_Error
    ''' and returns the Boolean default, False.
    ''' </summary>
    Function UDP_Listen(ByVal ListenPort_ As Integer) As Boolean
        Try
            ' Stopping any earlier thread and socket first means a second call moves listening to
            ' the new port instead of leaving two receive threads.
            CloseUDPListener()
            ListenPort = ListenPort_

            '---------Receive Part--------
            udpListener = New Net.Sockets.UdpClient
            ' ReuseAddress is set before Bind because it only affects binding; it lets the port be
            ' bound while another socket uses it.
            udpListener.Client.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.ReuseAddress, True)
            ' IPAddress.Any accepts datagrams arriving on every local interface.
            Dim Listener As New Net.IPEndPoint(Net.IPAddress.Any, ListenPort)

            udpListener.Client.Bind(Listener)

            'Initialize the Thread
            thrListener = New System.Threading.Thread(AddressOf UDP_Receive)

            'Start the Thread
            If Not thrListener.IsAlive Then
                thrListener.Start()
            Else
                thrListener.Resume()
            End If
            ' Success is reported with the port appended to the A.t.ex(15613) text.
            RaiseEvent UDP_Info(A.t.ex(15613) & ListenPort_)
            Return True

        Catch ex As Exception
            RaiseEvent UDP_Error(A.t.ex(15704) & ex.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Listening thread 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UDP_Receive()
        ' Runs until the thread is aborted, since Loop While 1 never ends by itself.
        Do
            Try
                ' Receive overwrites this endpoint with the sender's address, so a new one is
                ' built on each pass.
                Dim Listener As New Net.IPEndPoint(Net.IPAddress.Any, ListenPort)
                ' Blocks until a datagram arrives; once the socket is closed it throws, and the
                ' Catch below absorbs that.
                Dim RecieveBuffer As Byte() = udpListener.Receive(Listener)
                Dim RecBuf = New Collections.BitArray(RecieveBuffer)
                Dim RecieveData As String = System.Text.Encoding.ASCII.GetString(RecieveBuffer)
                ' One event per datagram, decoded as ASCII to match UDP_Send.
                RaiseEvent DataArrival(RecieveData)
            Catch ex As Exception
            End Try
            ' The 50 ms pause after every datagram or error keeps a failing socket from spinning
            ' the loop at full speed.
            System.Threading.Thread.Sleep(50)
        Loop While 1
    End Sub

    ''' <summary>
    ''' After this, UDP_Listen can create a new listener, but sending stays unavailable because
    ''' udpSender is not rebuilt.
    ''' </summary>
    Sub Close()
        CloseUDPSender()
        CloseUDPListener()
    End Sub

    Sub CloseUDPSender()
        Try
            System.Threading.Thread.Sleep(30)

            ' The Nothing check lets this run twice without error; UDP_Info is raised each time.
            If Not IsNothing(udpSender) Then udpSender.Close()
            udpSender = Nothing
            RaiseEvent UDP_Info(A.t.ex(15741))
        Catch ex As Exception
            RaiseEvent UDP_Error(A.t.ex(15788) & ex.Message.ToString)
        End Try
    End Sub

    Sub CloseUDPListener()
        Try
            ' The thread is asked to stop before its socket is closed below. Closing the socket ends
            ' a waiting Receive, so the stop then takes effect.
            If Not IsNothing(thrListener) Then
                thrListener.Abort()
                System.Threading.Thread.Sleep(50)
            End If
            System.Threading.Thread.Sleep(30)
        Catch ex As Exception

        End Try

        ' A separate Try means the socket is still closed even if stopping the thread failed.
        Try
            System.Threading.Thread.Sleep(30)
            If Not IsNothing(udpListener) Then udpListener.Close()
            ' Clearing the field lets later UDP_Listen or Close calls skip closing a socket that
            ' is already gone.
            udpListener = Nothing
            RaiseEvent UDP_Info(A.t.ex(15833))
        Catch ex As Exception
            RaiseEvent UDP_Error(A.t.ex(15884) & ex.Message.ToString)
        End Try
    End Sub
End Class
''' <summary>
''' Sends one message to several outputs at once, chosen by flags; any control left as Nothing is
''' skipped.
''' </summary>
Public Class clErrorHandlingSimple
    Public Enum MessageTypeEnum
        ''' <summary>
        ''' Each value is its own bit so flags combine with Or and are tested with And; for example
        ''' MSB Or LOG = 16 Or 8 = 24 shows a message box and writes the log.
        ''' </summary>
        FatalError = 1
        TextBox = 2
        Debug = 4
        ErrorLog = 8
        MsgBxInfo = 16
        MsgBxWarning = 32
        MsgBxError = 64
        Label = 128
        ProgressBar = 512
        ' The names the other parts use, as flags above.
        Info = TextBox
        Warning = TextBox Or ErrorLog
        Problem = TextBox Or ErrorLog
    End Enum
    Public Const LOG As MessageTypeEnum = MessageTypeEnum.ErrorLog
    Public Const RTB As MessageTypeEnum = MessageTypeEnum.TextBox
    Public Const MSB As MessageTypeEnum = MessageTypeEnum.MsgBxInfo
    Public Const MSBW As MessageTypeEnum = MessageTypeEnum.MsgBxWarning
    Public Const MSBE As MessageTypeEnum = MessageTypeEnum.MsgBxError
    Public Const DBG As MessageTypeEnum = MessageTypeEnum.Debug
    Public Const LBL As MessageTypeEnum = MessageTypeEnum.Label
    Public Const PGB As MessageTypeEnum = MessageTypeEnum.ProgressBar

    ''' <summary>
    ''' Every open of the log uses this one file number, so each FileOpen must be closed before the
    ''' next.
    ''' </summary>
    Private Const ERROR_LOG_FILE_NUMBER As Integer = 100

    Private sErrorLogFilePath As String

    ' Errors are maintained in a control TextBox placed in the user form where its visibility can be controlled
    Private objTextBox As System.Windows.Forms.TextBox = Nothing
    ' set label
    Private objLabel As System.Windows.Forms.Label = Nothing
    Private objProgressBar As System.Windows.Forms.ProgressBar = Nothing

    ' visual studio toolstrip controls
    Private objToolStripLabel As System.Windows.Forms.ToolStripLabel = Nothing
    Private objToolStripProgressBar As System.Windows.Forms.ToolStripProgressBar = Nothing

    ''' <summary>
    ''' When True, labels and progress bars are hidden while empty or at zero and shown once they
    ''' get text or a nonzero value.
    ''' </summary>
    Private bAutoShowHide As Boolean
    Private swApplicationName As String
    Private objTimer1 As System.Windows.Forms.Timer
    Private objTimer2 As System.Windows.Forms.Timer

    ' use to keep track of time in code
    Dim lStartTicks As Long
    Dim lEndTicks As Long

    Delegate Sub ehClearCallback(ByVal messageType As MessageTypeEnum)
    Delegate Sub ehMessageCallback(ByVal strMessageString As String, ByVal messageType As MessageTypeEnum, ByVal bCondition As Boolean)

    ReadOnly Property ErrorLogPath() As String
        Get
            Return sErrorLogFilePath
        End Get
    End Property

    Public Property AutoShowHide() As Boolean 'set to true is label status is automatically set to visible/invisible
        Get
            Return bAutoShowHide
        End Get
        Set(value As Boolean)
            bAutoShowHide = value
        End Set
    End Property

    ' initialize controls
    Sub Initialize(ByVal ApplicationName As String, Optional ByRef txtTextBox As System.Windows.Forms.TextBox = Nothing, Optional ByRef lblLabel As System.Windows.Forms.Label = Nothing, Optional ByRef pgbPrgB As System.Windows.Forms.ProgressBar = Nothing, Optional ByRef tsLabel As System.Windows.Forms.ToolStripLabel = Nothing, Optional ByRef tsPrgB As System.Windows.Forms.ToolStripProgressBar = Nothing, Optional ByVal AutoShowHide_ As Boolean = False, Optional ByVal ErrorLogFilePath As String = "", Optional ByVal Overwrite As Boolean = False)
        'Set Progress bar and Label Object.

        objLabel = lblLabel
        objProgressBar = pgbPrgB
        objToolStripLabel = tsLabel
        objToolStripProgressBar = tsPrgB


        bAutoShowHide = AutoShowHide_

        ' Errors such as an unwritable log path are ignored; the controls are stored before the
        ' file is touched, so they work even when the log cannot be created.
        Try

            objTextBox = txtTextBox
            swApplicationName = ApplicationName
            sErrorLogFilePath = ErrorLogFilePath

            ' With no path, no file is created here, and LogErrorToFile, which writes only to an
            ' existing file, writes nothing.
            If sErrorLogFilePath <> "" Then
                ' Output empties or creates the file and Append creates it if missing; opening and
                ' closing at once only makes sure the file exists for LogErrorToFile.
                FileOpen(ERROR_LOG_FILE_NUMBER, ErrorLogFilePath, IIf(Overwrite = True, OpenMode.Output, OpenMode.Append))
                FileClose(ERROR_LOG_FILE_NUMBER)
                If Overwrite = True Then
                    ' A restarted log begins with the current time formatted by A.t.ex(14133), the
                    ' A.t.ex(14172) text and the application name.
                    LogErrorToFile(Now.ToString(A.t.ex(14133)) & A.t.ex(14172) & swApplicationName)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Sub SetTextBox(ByRef txtTextBox As System.Windows.Forms.TextBox)
        ' set the textbox object
        Try
            objTextBox = txtTextBox
        Catch ex As System.Exception
        End Try
    End Sub

    ' return the contents of the error window
    ReadOnly Property TextBoxMessages() As String
        Get
            ' Gives an empty string when no box is set, so callers need not check for Nothing.
            If IsNothing(objTextBox) = True Then
                Return ("")
            Else
                Return (objTextBox.Text)
            End If
        End Get
    End Property

    ' enable the error window to be viewed and accessed in code
    Property MessagesTextBox() As System.Windows.Forms.TextBox
        Get
            Return (objTextBox)
        End Get
        Set(ByVal txtTextBox As System.Windows.Forms.TextBox)
            objTextBox = txtTextBox
        End Set
    End Property

    ' set label
    Sub SetLabelControl(ByRef lblLabel As System.Windows.Forms.Label)
        Try
            objLabel = lblLabel
        Catch ex As System.Exception
        End Try
    End Sub

    ' set progress bar control
    Sub SetProgressBarControl(ByRef pgbPrgB As System.Windows.Forms.ProgressBar)
        Try
            objProgressBar = pgbPrgB
        Catch ex As System.Exception
        End Try
    End Sub

    ' set Toolstrip label
    Sub SetToolstripLabel(ByRef tsLabel As System.Windows.Forms.ToolStripLabel)
        Try
            objToolStripLabel = tsLabel
        Catch ex As System.Exception
        End Try
    End Sub

    ' set Toolstrip progress bar
    Sub SetToolstripProgressBar(ByRef tsPrgB As System.Windows.Forms.ToolStripProgressBar)
        Try
            objToolStripProgressBar = tsPrgB
        Catch ex As System.Exception
        End Try
    End Sub


    ''' <summary>
    ''' Opens, writes one line and closes on each call so the file is never held open between
    ''' messages; a missing file or any error writes nothing.
    ''' </summary>
    Private Sub LogErrorToFile(ByVal sMessage As String)
        Try
            If System.IO.File.Exists(sErrorLogFilePath) = False Then Exit Sub

            FileOpen(ERROR_LOG_FILE_NUMBER, sErrorLogFilePath, OpenMode.Append)
            PrintLine(ERROR_LOG_FILE_NUMBER, sMessage)
            FileClose(ERROR_LOG_FILE_NUMBER)

        Catch ex As Exception

        End Try
    End Sub

    ' clear message
    Sub Clear(ByVal messageType As MessageTypeEnum)
        ' Off the UI thread the whole call runs again through Invoke on one control's thread;
        ' TextBox is checked first, then Label, then ProgressBar, and the first match does all the
        ' clearing.
        If (messageType And MessageTypeEnum.TextBox) > 0 AndAlso IsNothing(objTextBox) = False AndAlso objTextBox.InvokeRequired Then
            Dim d As New ehClearCallback(AddressOf Clear)
            Try
                Dim temp = Me.objTextBox.Invoke(d, New Object() {messageType})
            Catch ex As System.Exception
            End Try
        ElseIf (messageType And MessageTypeEnum.Label) > 0 AndAlso IsNothing(objLabel) = False AndAlso objLabel.InvokeRequired Then
            Dim d As New ehClearCallback(AddressOf Clear)
            Try
                Dim Temp = Me.objLabel.Invoke(d, New Object() {messageType})
            Catch ex As System.Exception
            End Try
        ElseIf (messageType And MessageTypeEnum.ProgressBar) > 0 AndAlso IsNothing(objProgressBar) = False AndAlso objProgressBar.InvokeRequired Then
            If IsNothing(objProgressBar) = False AndAlso objProgressBar.InvokeRequired Then
                Dim d As New ehClearCallback(AddressOf Clear)
                Try
                    Dim Temp = Me.objProgressBar.Invoke(d, New Object() {messageType})
                Catch ex As System.Exception
                End Try
            End If
        Else
            Try
                If (messageType And MessageTypeEnum.TextBox) And Not objTextBox Is Nothing Then    'clear text box if necessary
                    objTextBox.Clear()
                    objTextBox.Refresh()
                End If
                ' Goes through SetProgressBarValue, which resets both progress bars and hides them
                ' when AutoShowHide is on.
                If (messageType And MessageTypeEnum.ProgressBar) > 0 Then
                    SetProgressBarValue(0)
                End If
                ' The Label flag clears both the form label and the toolstrip label.
                If (messageType And MessageTypeEnum.Label) > 0 Then
                    If Not objLabel Is Nothing Then
                        objLabel.Text = ""
                        objLabel.Refresh()
                        If bAutoShowHide Then objLabel.Visible = False
                    End If
                    If Not objToolStripLabel Is Nothing Then
                        objToolStripLabel.Text = ""
                        If bAutoShowHide Then objToolStripLabel.Visible = False
                    End If


                End If
            Catch ex As System.Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shorthand for the three-argument form with bCondition True.
    ''' </summary>
    Sub Message(ByVal strMessageString As String, ByVal messageType As MessageTypeEnum)
        Message_(strMessageString, messageType, True)
    End Sub

    ''' <summary>
    ''' A False bCondition skips the message entirely, so callers can send a conditional message in
    ''' one call.
    ''' </summary>
    Sub Message(ByVal strMessageString As String, ByVal messageType As MessageTypeEnum, ByVal bCondition As Boolean)

        Message_(strMessageString, messageType, bCondition)
    End Sub

    Sub Message_(ByVal strMessageString As String, ByVal messageType As MessageTypeEnum, ByVal bCondition As Boolean)
        If bCondition = False Then Exit Sub
        ' Marshals like Clear, but only TextBox and Label are checked; otherwise every selected
        ' output is handled on the current thread.
        If (messageType And MessageTypeEnum.TextBox) > 0 AndAlso IsNothing(objTextBox) = False AndAlso objTextBox.InvokeRequired Then
            Dim d As New ehMessageCallback(AddressOf Message_)
            Try
                Dim temp = Me.objTextBox.Invoke(d, New Object() {strMessageString, messageType, bCondition})
            Catch ex As System.Exception
            End Try
        ElseIf (messageType And MessageTypeEnum.Label) > 0 AndAlso IsNothing(objLabel) = False AndAlso objLabel.InvokeRequired Then
            Dim d As New ehMessageCallback(AddressOf Message_)
            Try
                Dim temp = Me.objLabel.Invoke(d, New Object() {strMessageString, messageType, bCondition})
            Catch ex As System.Exception
            End Try
        Else
            Try
                If (messageType And MessageTypeEnum.TextBox) And Not objTextBox Is Nothing Then    'add to text box if necessary

                    ' Same trimming as clTextBoxMessage.Message: past 10,000 characters, only the
                    ' text from character 5,000 is kept.
                    If objTextBox.Text.Length > 10000 Then
                        objTextBox.Text = Mid(objTextBox.Text, 5000)
                    End If

                    Try
                        objTextBox.SelectAll()
                        objTextBox.ScrollToCaret()
                    Catch ex As System.Exception

                    End Try

                    ' Appends the way clTextBoxMessage.Message does, adding the A.t.ex(2296)
                    ' separator only when the box already has text.
                    objTextBox.SelectedText = IIf(objTextBox.Text <> "", objTextBox.Text & A.t.ex(2296), "") & strMessageString
                    objTextBox.Refresh()
                End If

                If (messageType And MessageTypeEnum.Label) > 0 And Not objLabel Is Nothing Then
                    ' With AutoShowHide on, an empty message hides the label and any other text
                    ' shows it.
                    If bAutoShowHide Then objLabel.Visible = (strMessageString <> "")
                    objLabel.Text = strMessageString
                    objLabel.Refresh()
                End If

                If (messageType And MessageTypeEnum.Label) > 0 And Not objToolStripLabel Is Nothing Then
                    objToolStripLabel.Text = strMessageString
                    If bAutoShowHide Then objToolStripLabel.Visible = (strMessageString <> "")
                End If

                ' Writes only if Initialize created the log file or it already existed.
                If (messageType And MessageTypeEnum.ErrorLog) > 0 Then
                    LogErrorToFile(strMessageString)
                End If

                ' One box at most per call, checked in the order error, warning, info; for example
                ' MSBE Or MSB (64 Or 16 = 80) shows only the critical box. System-modal keeps it
                ' above other windows, and the call blocks until it is closed.
                If (messageType And MessageTypeEnum.MsgBxError) > 0 Then
                    Dim MsgBtn As MsgBoxResult
                    MsgBtn = MsgBox(strMessageString, vbCritical + vbSystemModal, swApplicationName)

                ElseIf (messageType And MessageTypeEnum.MsgBxWarning) > 0 Then
                    Dim MsgBtn As MsgBoxResult
                    MsgBtn = MsgBox(strMessageString, vbCritical + vbQuestion + vbSystemModal, swApplicationName)

                ElseIf (messageType And MessageTypeEnum.MsgBxInfo) > 0 Then
                    Dim MsgBtn As MsgBoxResult
                    MsgBtn = MsgBox(strMessageString, vbInformation + vbSystemModal, swApplicationName)

                End If


            Catch ex As System.Exception

            End Try
        End If

    End Sub

    '-------------------

    ' for use with progress bar controls.  These are standard 100% controls

    Delegate Sub ehProgressBarCallback(ByVal val As Integer)

    ''' <summary>
    ''' Clamps the value to 0 to 100, so 150 becomes 100 and -5 becomes 0, then sets the form bar
    ''' and the toolstrip bar, each only if it is set.
    ''' </summary>
    Sub SetProgressBarValue(ByVal pctg As Integer)
        'Updates both the progress bar of the Form as well as the Toolstrip.
        ' check that control is defined before attempting to try and set it
        ' sets progress bar to value % (Max = 100%)

        ' adjust if percentage value is out of range

        If IsNothing(objProgressBar) = False Then

            ' Off the UI thread the whole call runs again through Invoke, and that run sets both
            ' bars on the UI thread.
            If (objProgressBar.InvokeRequired) Then
                Dim d As New ehProgressBarCallback(AddressOf SetProgressBarValue)
                Try
                    Dim temp = Me.objProgressBar.Invoke(d, New Object() {pctg})
                Catch ex As System.Exception
                End Try
            Else
                Try
                    If pctg < 0 Then pctg = 0
                    If pctg > 100 Then pctg = 100
                    objProgressBar.Value = pctg
                    If bAutoShowHide Then objProgressBar.Visible = (pctg <> 0)
                Catch ex As System.Exception
                End Try
            End If

        End If

        If Not IsNothing(objToolStripProgressBar) Then

            ' A ToolStripProgressBar has no Invoke of its own, so its hosted ProgressBar in
            ' Control decides the thread and runs the call.
            If objToolStripProgressBar.Control.InvokeRequired Then
                Dim d As New ehProgressBarCallback(AddressOf SetProgressBarValue)
                Try
                    Dim temp = objToolStripProgressBar.Control.Invoke(d, New Object() {pctg})
                Catch ex As System.Exception
                End Try
            Else
                Try
                    If pctg < 0 Then pctg = 0
                    If pctg > 100 Then pctg = 100
                    objToolStripProgressBar.Value = pctg
                    If bAutoShowHide Then objToolStripProgressBar.Visible = (pctg <> 0)
                Catch ex As System.Exception
                End Try
            End If

        End If

    End Sub

    ' sets progress bar based on fraction of a total
    Sub SetProgressBarValue(ByVal val As Integer, ByVal MaxVal As Integer)
        Dim pctg As Integer
        ' Returns at once when neither bar is set.
        If IsNothing(objProgressBar) And IsNothing(objToolStripProgressBar) Then Exit Sub
        ' A MaxVal of -1 resets the bars to 0.
        If (MaxVal = -1) Then
            SetProgressBarValue(0)
        Else

            ' A zero total gives 0 and avoids dividing by zero.
            If MaxVal = 0 Then
                pctg = 0
            Else
                ' For example, 30 of 120 gives 25, and Abs makes -30 give 25 too; CInt rounds half
                ' to even, so 1 of 8 (12.5) gives 12, and values past MaxVal stop at 100.
                pctg = Math.Min(CInt(100 * Math.Abs(val / MaxVal)), 100)
            End If
            SetProgressBarValue(pctg)
        End If
    End Sub

    ' increments the progress bar by val
    Sub IncrementProgressBarValue(ByVal val As Integer)
        If IsNothing(objProgressBar) And IsNothing(objToolStripProgressBar) Then Exit Sub
        If Not IsNothing(objProgressBar) Then

            ' Overshooting wraps to 0 instead of stopping at the top: Value 95 plus 10 with
            ' Maximum 100 resets to 0, while 95 plus 5 gives 100.
            If objProgressBar.Value + val > objProgressBar.Maximum Then
                SetProgressBarValue(0)
            Else
                ' increment progress bar
                SetProgressBarValue(objProgressBar.Value + val)
            End If
        End If

        ' The toolstrip bar's value is used only when there is no form bar, since
        ' SetProgressBarValue already updates both from the form bar's value.
        If IsNothing(objProgressBar) AndAlso Not IsNothing(objToolStripProgressBar) Then

            If objToolStripProgressBar.Value + val > objToolStripProgressBar.Maximum Then
                SetProgressBarValue(0)
            Else
                ' increment progress bar
                SetProgressBarValue(objToolStripProgressBar.Value + val)
            End If
        End If


    End Sub


    ' gets total time from start to code it is called from....used to test time the code takes

    ' start code execution timer and get start tickcount
    Sub StartCodeExecutionTimer()
        ' Date.Now.Ticks counts 100-nanosecond units.
        lStartTicks = Date.Now.Ticks
    End Sub

    ' get end tickcount and record total processing time
    Function GetCodeExecutionMillisec(Optional ByVal bReset As Double = -1) As Double
        Dim lProcTime As Double

        lEndTicks = Date.Now.Ticks
        ' Dividing by 10,000 ticks per millisecond and rounding gives whole milliseconds;
        ' 25,000,000 ticks gives 2,500.
        lProcTime = Math.Round(CDbl(lEndTicks - lStartTicks) / 10000, 0)
        ' Any value other than 0, including the default -1, restarts the timer so successive calls
        ' give lap times; 0 keeps measuring from the same start.
        If bReset <> 0 Then lStartTicks = Date.Now.Ticks
        Return lProcTime
    End Function
End Class
