' A settings form that runs a UDP link: it opens a listening socket on the receive port and sends
' text commands to the send address, and it logs sent, received and error lines in a colored
' message box. InitializeForm must be called first, because it registers the controls, restores
' their values from the XML init file and may auto-start the link. StartConx validates the inputs,
' replaces any existing socket, listens, then announces the receive address with a start command.
' CloseConx sends a stop command and releases the socket. Socket callbacks are marshalled to the
' UI thread before they touch the log.
Imports AppCore
Imports CommonFilesUtil
Imports System.Threading

Public Class frmUDPtoSailVision
  Delegate Sub txtMessageCallback(ByVal msg As String)

#Region "Form Declarations"

	''' <summary>
	''' While True, closing the window only hides it; the owner must set this to False before a real
	''' close, because only a real close disconnects and saves settings.
	''' </summary>
	Public Locked As Boolean = True

	''' <summary>
	''' Maps control name to control for the XML read and write; Hashtable.Add throws on a duplicate
	''' key, so InitializeForm must run only once.
	''' </summary>
	Private m_Controls As Hashtable = New Hashtable

	Private m_LoadInProgress As Boolean

	''' <summary>
	''' Set at the start of a real close so late socket callbacks return at once instead of writing
	''' to a form being disposed.
	''' </summary>
	Private m_ClosingInProgress As Boolean = False

	Private m_InitFile As String

	''' <summary>
	''' The live socket, or Nothing when no link is open; SendUDP, CloseConx and SailVisionOn all
	''' test it for Nothing.
	''' </summary>
	Private m_keepAlive As clUPDSocket

#End Region

#Region "Constructor"

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

#End Region 'Constructor

#Region "Added porperties"
	Public ReadOnly Property HasSailVision As Boolean
		Get
			' Reports the checkbox's Enabled state, not whether it is checked.
			Return chkEnabled.Enabled
		End Get
	End Property

	Public ReadOnly Property SailVisionOn As Boolean
		Get
			Return AppState.IsSailVisionReady AndAlso Not IsNothing(m_keepAlive)
		End Get
	End Property

#End Region 'Added porperties

#Region "UDP Properties"

	Property SendIP As String
		Get
			Return txtSendIP.Text
		End Get
		Set(ConxIP As String)
			txtSendIP.Text = ConxIP
		End Set
	End Property

	Property SendPort As Int32
		Get
      ' Returns 0 for text that is not numeric; otherwise the text is converted implicitly, so
      ' "5000" gives 5000.
      If Not IsNumeric(txtSendPort.Text) Then Return 0
      Return txtSendPort.Text
    End Get
		Set(ConxPort As Int32)
			txtSendPort.Text = ConxPort
		End Set
	End Property

	Property RcvIP As String
		Get
			Return txtRcvIP.Text
		End Get
		Set(ConxIP As String)
			txtRcvIP.Text = ConxIP
		End Set
	End Property

	Property RcvPort As Int32
		Get
			If Not IsNumeric(txtRcvPort.Text) Then Return 0
			Return txtRcvPort.Text
		End Get
		Set(ConxPort As Int32)
			txtRcvPort.Text = ConxPort
		End Set
	End Property

#End Region

#Region "Initialization and Form Management"

	Public Sub InitializeForm(InitFile_ As String)

    m_InitFile = InitFile_
    m_Controls.Add(chkEnabled.Name, chkEnabled)
    m_Controls.Add(txtSendIP.Name, txtSendIP)
    m_Controls.Add(txtSendPort.Name, txtSendPort)

    m_Controls.Add(txtRcvPort.Name, txtRcvPort)
    m_Controls.Add(txtRcvIP.Name, txtRcvIP)
    m_Controls.Add(chkAutoStartStartup.Name, chkAutoStartStartup)
    ' Saved values must be restored before the checkbox states below are read to set the panel and
    ' decide the auto-start.
    ReadFormControlsFromXML(m_InitFile, m_Controls, "frmUDPtoSailVision", "")

    pnlMain.Enabled = chkEnabled.Checked
    ' Auto-start needs both boxes checked; its error text is discarded, so a failure shows only
    ' through the error provider marks.
    If chkEnabled.Checked And chkAutoStartStartup.Checked Then
      Dim msgErr As String = ""
      Call StartConx(msgErr)
    End If

	End Sub

	Private Sub frmUDPtoSailVision_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    If Locked Then
      e.Cancel = True
      Me.Visible = False
    Else
      ' Set before CloseConx so the callbacks raised by the stop command and the socket close are
      ' ignored.
      m_ClosingInProgress = True

      Call CloseConx()
      WriteFormControlsToXML(m_InitFile, m_Controls, "frmUDPtoSailVision", "")
    End If

	End Sub

	Private Sub chkEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnabled.CheckedChanged

    If m_LoadInProgress Then

    Else
      pnlMain.Enabled = chkEnabled.Checked
    End If

  End Sub

  Private Sub btnResetUDP_Click(sender As Object, e As EventArgs) Handles btnResetUDP.Click
    Dim msgErr As String = ""
    ' A failed restart shows the delete image; success shows the help image, because the link
    ' stays unconfirmed until an echo comes back.
    If Not StartConx(msgErr) Then
      AppState.ErrorHandler.Message("Could not start the UDP connection: " & msgErr, clErrorHandling.MessageTypeEnum.Error)
      btnTestConx.Image = ImageResources.delete24
    Else
      btnTestConx.Image = ImageResources.help24
    End If
  End Sub

#End Region 'Initialization and Form Management

#Region "Connection Management"

	''' <summary>
	''' Closes any old link, then checks the send IP, receive IP, send port, receive port and port
	''' distinctness in that order; the first failure marks its box, fills msgErr and returns False.
	''' </summary>
	Private Function StartConx(ByRef msgErr As String) As Boolean

    ' Give a value as an out value
    msgErr = ""

    ' Clear any previous connections.
    Call CloseConx()

		Me.epErrorProvider.Clear()

		' Check the send IP address
		Try
			Dim IP() = Split(txtSendIP.Text, ".")

			If IsNothing(IP) OrElse Not IP.Length = 4 Then Throw New Exception("Invalid Comm Port IP address")

			For i = 0 To UBound(IP)
				If Not IsNumeric(IP(i)) OrElse CInt(IP(i)) > 255 Then Throw New Exception("Invalid Comm Port IP address")
			Next i

		Catch ex As Exception
			Me.epErrorProvider.SetError(txtSendIP, ex.Message)
			msgErr = ex.Message
			Return False
		End Try

		' Check the rcv IP address.
		Try
			Dim IP() = Split(txtRcvIP.Text, ".")
			If IsNothing(IP) OrElse Not IP.Length = 4 Then Throw New Exception("Invalid Rcv Port IP address")
			For i = 0 To UBound(IP)
				If Not IsNumeric(IP(i)) OrElse CInt(IP(i)) > 255 Then Throw New Exception("Invalid Rcv Port IP address")
			Next i
		Catch ex As Exception
			Me.epErrorProvider.SetError(txtRcvIP, ex.Message)
			msgErr = ex.Message
			Return False
		End Try

		' Check the send port
		Try
			If Not IsNumeric(txtSendPort.Text) Then Throw New Exception("Invalid comm port number")
		Catch ex As Exception
			Me.epErrorProvider.SetError(txtSendPort, ex.Message)
      msgErr = ex.Message
      Return False
		End Try

		' Check the rcv port
		Try
			If Not IsNumeric(txtRcvPort.Text) Then Throw New Exception("Invalid comm port number")
		Catch ex As Exception
			Me.epErrorProvider.SetError(txtRcvPort, ex.Message)
      msgErr = ex.Message
      Return False
		End Try

    ' Compares the text, so "5000" and "05000" pass as different.
    If txtSendPort.Text = txtRcvPort.Text Then
      Me.epErrorProvider.SetError(txtRcvPort, "Rcv and send ports must be different")
      msgErr = "Rcv and send ports must be different"
      Return False
    End If

		' Open connection.
		m_keepAlive = New clUPDSocket
		' Handlers are attached before listening so the earliest packets and errors get logged.
		AddHandler m_keepAlive.DataArrival, AddressOf Data_Arrival
		AddHandler m_keepAlive.UDP_Error, AddressOf UDP_Error
		Dim resultConxFromGPS As Boolean = m_keepAlive.UDP_Listen(txtRcvPort.Text)
		' On failure the handlers are detached and the field is cleared before Close, so the link
		' reads as down at once.
		If Not resultConxFromGPS Then
			RemoveHandler m_keepAlive.UDP_Error, AddressOf UDP_Error
			RemoveHandler m_keepAlive.DataArrival, AddressOf Data_Arrival
			Dim failedSocket As clUPDSocket = m_keepAlive
			m_keepAlive = Nothing
			failedSocket.Close()
			Me.epErrorProvider.SetError(txtRcvPort, "Could not open the rcv port")
			msgErr = "Could not open the rcv port"
			Return False
		End If
		' Together these block the UI thread for 200 ms before the start command goes out.
		Thread.Sleep(100)

		Thread.Sleep(100)

		SendUDP("@START-TM," & txtRcvIP.Text & "," & txtRcvPort.Text)

		Return True

	End Function

  ''' <summary>
  ''' Does nothing when no socket exists; a failing stop command is ignored so the socket is still
  ''' released.
  ''' </summary>
  Public Sub CloseConx()

    ' Close the SN UDP Connection
    If (IsNothing(m_keepAlive) = False) Then

      ' Send an 'ClosePort' "@STOP-TM#"
      Try
        SendUDP("@STOP-TM#")
        Thread.Sleep(200)
      Catch ex As Exception

      End Try

      Try
        RemoveHandler m_keepAlive.UDP_Error, AddressOf UDP_Error
        RemoveHandler m_keepAlive.DataArrival, AddressOf Data_Arrival
        m_keepAlive.Close()
      Catch ex As Exception

      Finally
        ' Any exception is swallowed; m_keepAlive is cleared even when a step above fails.
        m_keepAlive = Nothing
      End Try

    End If

  End Sub

#End Region 'Connection Management

#Region "SendUDP"

  Public Sub SendUDP(msg As String)

    If IsNothing(m_keepAlive) Then
      AppState.ErrorHandler.Message("UPD port is not opened", clErrorHandling.MessageTypeEnum.Information)
      Return
    End If

		' Sends to the current text box values, so SendPort yields 0 when its box holds
		' non-numeric text.
		m_keepAlive.UDP_Send(SendIP, SendPort, msg)
		Dim dateNow As DateTime = Now
		' Logs a line such as "(14:03:07.25) Sent: ECHO OK#".
		WriteTextToMessage(dateNow.ToString("(HH:mm:ss.ff)") & " Sent: " & msg)

	End Sub

#End Region '  SendUDP

#Region "Message Container Management"

  ''' <summary>
  ''' The wrappers fix the style: sent lines blue regular, received lines red italic, errors bold in
  ''' the window text color.
  ''' </summary>
  Private Sub WriteTextToMessage(txt As String)

    WriteTextToMessage(txt, Color.Blue, FontStyle.Regular)

  End Sub

  Private Sub WriteReceivedTextToMessage(txt As String)

    WriteTextToMessage(txt, Color.Red, FontStyle.Italic)

  End Sub

  Private Sub WriteErrorTextToMessage(txt As String)
    WriteTextToMessage(txt, SystemColors.WindowText, FontStyle.Bold)
  End Sub

  Private Sub WriteTextToMessage(txt As String, txtColor As Color, txtStyle As FontStyle)

    ' Entries are inserted at the top, so keeping the first 5000 characters keeps the newest ones;
    ' a log of 10001 characters is cut to 5000 before the next entry is added.
    If txtMessage.Text.Length > 10000 Then
      txtMessage.Text = Mid(txtMessage.Text, 1, 5000)
    End If

    ' Format the message with the given color and style
    txtMessage.Select(0, 0)
    txtMessage.SelectionFont = New Font(Control.DefaultFont, txtStyle)
    txtMessage.SelectionColor = txtColor

    txtMessage.SelectedText = txt & vbNewLine
    txtMessage.Refresh()

  End Sub

  ''' <summary>
  ''' The help image marks the link as not yet confirmed.
  ''' </summary>
  Private Sub frmUDPtoSailVision_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    btnTestConx.Image = ImageResources.help24
  End Sub

#End Region 'Message Container Management

#Region "Data Received Management"

  ''' <summary>
  ''' May be raised on the socket's thread; it re-invokes itself on the UI thread, and an Invoke
  ''' failure is swallowed.
  ''' </summary>
  Private Sub UDP_Error(ByVal msg As String)
    If m_ClosingInProgress Then Return

    ' InvokeRequired required compares the thread ID of the
    ' calling thread to the thread ID of the creating thread.
    ' If these threads are different, it returns true.
    If Me.txtMessage.InvokeRequired Then
      Dim d As New txtMessageCallback(AddressOf UDP_Error)
      Try
        Me.Invoke(d, New Object() {msg})
      Catch Ex As Exception
        ' Might throw exception because the application is closing.
      End Try
    Else
      WriteErrorTextToMessage("Error: " & msg)
    End If

  End Sub

  Private Sub Data_Arrival(ByVal msg As String)

    If m_ClosingInProgress Then Exit Sub

    ' InvokeRequired required compares the thread ID of the
    ' calling thread to the thread ID of the creating thread.
    ' If these threads are different, it returns true.
    If Me.txtMessage.InvokeRequired Then

      Dim d As New txtMessageCallback(AddressOf Data_Arrival)
      Try
        Dim result = Me.Invoke(d, New Object() {msg})
      Catch Ex As Exception
        ' It can throw exceptions if the main program is closing.
      End Try
    Else
      ' Only the exact reply "ECHO OK#" turns the test button's image to the accept icon.
      Call WriteReceivedTextToMessage(Now.ToString("(HH:mm:ss.ff)") & " Recieved: " & msg)

      If msg = "ECHO OK#" Then
        btnTestConx.Image = ImageResources.accept24
        Call AppState.ErrorHandler.Message("UDP Echo confirmed", clErrorHandling.MessageTypeEnum.Information)
      End If

    End If

  End Sub

  ''' <summary>
  ''' The delete image stays until an "ECHO OK#" reply arrives, so no reply leaves the test marked
  ''' as failed.
  ''' </summary>
  Private Sub btnTestConx_Click(sender As Object, e As EventArgs) Handles btnTestConx.Click
    btnTestConx.Image = ImageResources.delete24
    SendUDP("ECHO OK#")
  End Sub

#End Region 'Data Received Management

End Class
