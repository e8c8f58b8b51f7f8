' Builds a one-line text dump of sail settings, manual-entry values and the time, and sends it
' over UDP to an IPv4 address and port set on the form. InitializeForm must be called first. It
' registers the settings controls, restores their values from the initialisation file under the
' form name, creates the message handler and opens the socket if auto-start is ticked. The
' _socketOpen flag is shared state: ResetUDP and CloseConx set it, SendMessageToiDataNet checks
' it, and ShowSendControls locks the address and sail-layout controls while it is true. While
' Locked is true, closing only hides the form; otherwise the socket is closed and the settings are
' saved back to the file.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities

Imports CommonFilesUtil.clUPDSocket

Public Class frmUDPtoIDataNet

  ''' <summary>
  ''' Checked in FormClosing; while true, the close is cancelled and the form is hidden instead.
  ''' </summary>
  Public Locked As Boolean = True   'ensures no exit if true

  ''' <summary>
  ''' Keyed by control name. The same table drives both the XML read in InitializeForm and the write
  ''' on close, so a control added here is persisted in both directions.
  ''' </summary>
  Private hhtCrtlList As Hashtable = New Hashtable    'list of controls on form
  Private _loaded As Boolean    'form has loaded
  Private _closing As Boolean = False     'form is in process of closing
  Private _initFile As String     'name of initialisation file
  Private _udp As clUPDSocket     'UDP object
  Private _errorHandler As clErrorHandlingSimple     'error handler object
  Private _socketOpen As Boolean = False 'UDP socket is open

  Public Sub InitializeForm(ByVal InitFile_ As String)
    _initFile = InitFile_
    hhtCrtlList.Add(numPort.Name, numPort)
    hhtCrtlList.Add(numIP1.Name, numIP1)
    hhtCrtlList.Add(numIP2.Name, numIP2)
    hhtCrtlList.Add(numIP3.Name, numIP3)
    hhtCrtlList.Add(numIP4.Name, numIP4)
    hhtCrtlList.Add(chkSendSails.Name, chkSendSails)
    hhtCrtlList.Add(chkMainsail.Name, chkMainsail)
    hhtCrtlList.Add(chkSplitSailsUp.Name, chkSplitSailsUp)
    hhtCrtlList.Add(chkAutoStart.Name, chkAutoStart)
    hhtCrtlList.Add(chkManEntry.Name, chkManEntry)
    hhtCrtlList.Add(chkTime.Name, chkTime)

    Dim Err_ As String
    Err_ = ""
    Dim Res_ As Boolean = ReadFormControlsFromXML(_initFile, hhtCrtlList, Me.Name, Err_)

    _errorHandler = New clErrorHandlingSimple
    _errorHandler.Initialize(Me.Name, txtMessage)

    ' Runs after the settings read, so the dependent boxes follow the restored Send Sails state.
    chkMainsail.Enabled = chkSendSails.Checked
    chkSplitSailsUp.Enabled = chkSendSails.Checked

    _socketOpen = False
    btnResetUDP.BackColor = Color.Salmon
    ' The button stays salmon unless the socket opens here.
    If chkAutoStart.Checked Then
      Dim Err As String = ""
      _socketOpen = ResetUDP(Err)
    End If
    If _socketOpen Then btnResetUDP.BackColor = SystemColors.Control
    '
    ShowSendControls(_socketOpen)
  End Sub

  Public ReadOnly Property iDataNetOn As Boolean
    Get
      Return _socketOpen
    End Get
  End Property


  Public Sub SendMessageToiDataNet(ByVal sailsup As clSailsUp, ByVal mpv As clManualEntryValues)
    If Not _socketOpen Then Exit Sub
    Try
      ' build message
      Dim Msg_ As String = "IData UDP dump"
      ' A fresh clSailsUp stands in for a missing one so the sails section can still be built.
      If IsNothing(sailsup) Then sailsup = New clSailsUp
      If chkSendSails.Checked Then
        If chkSplitSailsUp.Checked Then
          If chkMainsail.Checked Then
            Msg_ &= "  Mainsail:" & sailsup.Mainsail & IIf(sailsup.MainsailReef > 0, "(Reef " & sailsup.MainsailReef & ")", "")
          End If
          Msg_ &= "  Headsail: " & sailsup.Headsail
          Msg_ &= "  Staysail: " & sailsup.Staysail
          Msg_ &= "  Spinnaker: " & sailsup.Spinnaker
        Else
          ' The combined label's "  Main: " is renamed so its wording matches the split layout.
          Dim a_ As String = sailsup.Label(chkMainsail.Checked, chkMainsail.Checked, True)
          a_ = a_.Replace("  Main: ", "  Mainsail: ")
          Msg_ &= "  Sails up: " & a_
        End If
      End If

      If chkManEntry.Checked Then
        If Not (IsNothing(mpv)) Then
          Dim a_ As String = mpv.Label
          If a_ <> "" Then
            ' The label is read as comma-separated name=value pairs; "Speed=5" becomes "
            ' Speed,5". An item without "=" throws, the Catch below reports it, and nothing is
            ' sent.
            Dim b_() As String = Split(a_, ",")
            For z_ As Integer = 0 To UBound(b_)
              Msg_ &= "  " & Split(b_(z_), "=")(0) & "," & Split(b_(z_), "=")(1)
            Next
          End If
        End If
      End If

      If chkTime.Checked Then Msg_ &= "  " & Now.ToString("HH:mm:ss")
      ' The port comes from a numeric box, so it is converted to Int32 here.
      _udp.UDP_Send(numIP1.Text & "." & numIP2.Text & "." & numIP3.Text & "." & numIP4.Text, Convert.ToInt32(numPort.Value), Msg_)
      If Me.Visible Then
        _errorHandler.Message(Msg_, clErrorHandlingSimple.MessageTypeEnum.Info)
      End If
    Catch ex As Exception
      _errorHandler.Message("Error in SendMessageToiData " & ex.Message, clErrorHandlingSimple.MessageTypeEnum.Info)
    End Try
  End Sub

  Private Function ResetUDP(ByRef Err_ As String) As Boolean
    Err_ = ""
    '
    Try
      ' Closing first detaches the old handler and socket, so repeated resets do not stack
      ' handlers.
      CloseConx()
      _udp = New clUPDSocket()
      AddHandler _udp.UDP_Error, AddressOf ShowUDPBufferError
      _socketOpen = True
    Catch ex As Exception
      _socketOpen = False
      Err_ = ex.Message
    End Try
    Return _socketOpen
  End Function

  Public Sub CloseConx()
    ' The flag is cleared and the controls are unlocked before disposal. Errors from Close are
    ' swallowed and the reference is still released.
    _socketOpen = False
    ShowSendControls(_socketOpen)
    If Not (IsNothing(_udp)) Then
      Try
        _udp.Close()
        RemoveHandler _udp.UDP_Error, AddressOf ShowUDPBufferError
      Catch ex As Exception

      End Try
      _udp = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Address and sail-layout controls are editable only while the socket is closed; a salmon button
  ''' marks it closed.
  ''' </summary>
  Private Sub ShowSendControls(ByVal SocketOpen_ByVal As Boolean)
    numPort.Enabled = Not (SocketOpen_ByVal)
    numIP1.Enabled = Not (SocketOpen_ByVal)
    numIP2.Enabled = Not (SocketOpen_ByVal)
    numIP3.Enabled = Not (SocketOpen_ByVal)
    numIP4.Enabled = Not (SocketOpen_ByVal)
    chkMainsail.Enabled = Not (SocketOpen_ByVal)
    chkSplitSailsUp.Enabled = Not (SocketOpen_ByVal)
    If SocketOpen_ByVal Then
      btnResetUDP.BackColor = SystemColors.Control
    Else
      btnResetUDP.BackColor = Color.Salmon
    End If
  End Sub

  Public ReadOnly Property SendPort As Integer
    Get
      Return numPort.Value
    End Get
  End Property

  Private Sub frmUDPtoIDataNet_FormClosing(sender As Object, e As FormClosingEventArgs) _
     Handles Me.FormClosing
    ' Allows exit only if Locked is false
    If Locked Then
      e.Cancel = True
      Me.Visible = False
    Else
      ' Set before CloseConx so that socket errors raised during shutdown are not reported.
      _closing = True
      CloseConx()
      Dim Err_ As String = ""
      Dim Res_ As Boolean = WriteFormControlsToXML(_initFile, hhtCrtlList, Me.Name, Err_)
    End If
  End Sub

  Private Sub btnResetUDP_Click(sender As Object, e As EventArgs) Handles btnResetUDP.Click
    Dim Err As String = ""
    _socketOpen = ResetUDP(Err)
    ShowSendControls(_socketOpen)
    If Not _socketOpen Then
      _errorHandler.Message("Cannot reset UDP port " & Err, clErrorHandlingSimple.MessageTypeEnum.Problem)
    End If
  End Sub

  Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
    _socketOpen = False
    CloseConx()
    ShowSendControls(_socketOpen)
  End Sub

  Private Sub ShowUDPBufferError(Msg_ByVal As String)
    ' Socket warnings are suppressed once closing has begun.
    If Not _closing Then
      _errorHandler.Message(Msg_ByVal, clErrorHandlingSimple.MessageTypeEnum.Warning)
    End If
  End Sub

  Private Sub chkSendSails_CheckedChanged(sender As Object, e As EventArgs) Handles chkSendSails.CheckedChanged
    If _loaded Then Exit Sub
    chkMainsail.Enabled = chkSendSails.Checked
    chkSplitSailsUp.Enabled = chkSendSails.Checked
  End Sub

End Class
