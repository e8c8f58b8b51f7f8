Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesUtil.clUPDSocket
Imports CommonFilesUtil.modUtilities

Public Class frmSailsUpFromUDP

#Region " MsgBox "
    Public Const LOG As MessageTypeEnum = MessageTypeEnum.Log  '   Log file (default)
    Public Const RTB As MessageTypeEnum = MessageTypeEnum.RichTextBox   '   RichTextBox
    Public Const MSB As MessageTypeEnum = MessageTypeEnum.MsgBox    '   Popup MsgBox
    Public Const MSBW As MessageTypeEnum = MessageTypeEnum.MsgBoxWarn     '   Popup MsgBox + WARNING
    Public Const MSBE As MessageTypeEnum = MessageTypeEnum.MsgBoxError     '   Popup MsgBox + ERROR
    Public Const DBG As MessageTypeEnum = MessageTypeEnum.Debug '   (debug posting type)
#End Region

    Private Errs As New clErrorHandling
    Private CurrentSailsUp As New clSailsUp

    Public Locked As Boolean = True ' Used to control whether closing is allowed just by closing the window or a straight disposing.

    'Setup configuration file infrastructure
    Dim mhashControls As New Hashtable
    Private mbSetupControls As Boolean = True
    Private mbClosing As Boolean = False
    Private msIniFile As String

#Region "UDP Sockets Properties"
    'Declare the UDP socket
    Private oSocket As clUPDSocket
#End Region

#Region "Events declaration"
    Public Event NewSailsUpEvent(ByVal sender As System.Windows.Forms.Form, ev As clEvent, bSplashScreen As Boolean)
    Public Event evBringMainToFront()
#End Region

    Private Cav As Integer = 0

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property RcvPort() As Integer
        Get
 
            If Not (IsNumeric(numListenPort.Value)) Then
                Return Nothing
            Else
                Return numListenPort.Value
            End If
        End Get
        Set(ByVal value As Integer)
            Try
                ' NumericUpDown rejects values outside 1000 to 10000 with an exception, which is
                ' swallowed here, leaving the previous port.
                numListenPort.Value = value
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Property SailsUpFromUDPOn() As Boolean
        Get
            Return Me.chkEnabled.Checked

        End Get
        Set(ByVal value As Boolean)
            Me.chkEnabled.Checked = False
        End Set
    End Property
    Public ReadOnly Property AutoStart() As Boolean
        Get
            Return Me.chkAutoStartStartup.Checked
        End Get
    End Property


#Region "Form Functions"

    Public Sub InitializeForm(ByVal InitFile_ As String)

        'Save initialization file, so we can read/write later on, if needed
        msIniFile = InitFile_

        'Initialise local error handler
        Errs.Initialize("frmSailsUpFromUpd", Me.txtMessage, Nothing, Nothing, Nothing, Nothing, False, AppState.LogFilePath, False)

        'Logic for saving form controls entries
        mhashControls.Add(chkEnabled.Name, chkEnabled)
        mhashControls.Add(numListenPort.Name, numListenPort)
        mhashControls.Add(chkAutoStartStartup.Name, chkAutoStartStartup)

        ' The settings are read before LockControls so the panel state matches the loaded Enabled
        ' value.
        ReadFormControlsFromXML(msIniFile, mhashControls, "frmSailsUpFromUDP", "")

        LockControls()

        btnResetUDP.BackColor = SystemColors.Control

        'Once we are done with the setup and get to this point and above,then enable controls to trigger saving the configuration settings...
        mbSetupControls = False
    End Sub

#End Region

    Private Sub LockControls()
        Me.pnlMain.Enabled = Me.chkEnabled.Checked
        If Not chkEnabled.Checked Then
            ' A disabled listener cannot keep auto start on, so the saved settings never ask to
            ' start a disabled listener.
            Me.chkAutoStartStartup.Checked = False
        End If
    End Sub

#Region "UDP Sockets Initialisation"

    Public Function ResetUDP(ByRef err As String) As Boolean
        err = ""
        Try
            'first close existing, if needed
            CloseConx()

            ' The handlers are attached before UDP_Listen so that data arriving right after
            ' listening starts already has a handler.
            oSocket = New clUPDSocket()

            'We need to initialise an advised connection, which will receive the event of new data...
            AddHandler oSocket.UDP_Error, AddressOf Me.oSocket_UDP_Error
            AddHandler oSocket.DataArrival, AddressOf Me.oSocket_DataArrival

            'Start listening for UDP data
            If Not oSocket.UDP_Listen(CInt(numListenPort.Value)) Then
                err = "Unable to listen on port " & numListenPort.Value
                CloseConx()
                Return False
            End If

            ResetUDP = True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
    Public Sub CloseConx()
        ' With oSocket set to Nothing afterwards, repeated calls do nothing.
        If IsNothing(oSocket) Then Exit Sub
        Try
            'Need to remeove the advise on the connections, just in case it is only closed and not disposed...
            RemoveHandler oSocket.UDP_Error, AddressOf Me.oSocket_UDP_Error
            RemoveHandler oSocket.DataArrival, AddressOf Me.oSocket_DataArrival

            oSocket.Close()
            oSocket = Nothing
        Catch ex As Exception
            Errs.Message("Unable to close serial port: " & ex.Message, LOG)

        End Try

    End Sub
#End Region

    'Keep the track of our current running program
    Public Sub UpdateCurrentSailsUp(slUp As clSailsUp)
        ' Clearing to an empty clSailsUp means the next received code is not compared with sails
        ' from before the reset.
        If IsNothing(slUp) Then
            CurrentSailsUp = New clSailsUp
            Exit Sub
        End If
        ' The fields are copied into this form's own object rather than keeping a reference to
        ' slUp.
        CurrentSailsUp.Mainsail = slUp.Mainsail
        CurrentSailsUp.Headsail = slUp.Headsail
        CurrentSailsUp.Staysail = slUp.Staysail
        CurrentSailsUp.Spinnaker = slUp.Spinnaker
        CurrentSailsUp.MainsailReef = slUp.MainsailReef
    End Sub

#Region "Form Handlers"

    
    Private Sub frmSailsUpFromUDP_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Errs.Message("frmSailsUpFromUDP_FormClosing start", LOG)
        ' While Locked, closing only hides the form, so the socket keeps listening; set Locked to
        ' False before closing for real, which also makes the socket handlers ignore further
        ' traffic.
        If Locked Then
            '(Sortof) hide the form then...
            e.Cancel = True
            Me.Visible = False
            RaiseEvent evBringMainToFront()
        Else
            'do NOT cancel the closing event...
            mbClosing = True
        End If
    End Sub
    Private Sub chkEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnabled.CheckedChanged
        ' Reading the saved settings in InitializeForm fires this event; the guard stops that from
        ' closing the socket and rewriting the settings file.
        If mbSetupControls Then Exit Sub
        CloseConx()
        LockControls()
        ' Salmon marks that the listener is closed and must be opened again with the current
        ' settings.
        btnResetUDP.BackColor = IIf(chkEnabled.Checked, Color.Salmon, SystemColors.Control)

        WriteFormControlsToXML(msIniFile, mhashControls, "frmSailsUpFromUDP", "")

    End Sub

    Private Sub btnResetUDP_Click(sender As Object, e As EventArgs) Handles btnResetUDP.Click
        Dim bRes As Boolean
        Dim sErr As String

        'Once per reset op is enough, no need to save it every time a comm param changes
        WriteFormControlsToXML(msIniFile, mhashControls, "frmSailsUpFromUDP", "")

        sErr = ""
        bRes = ResetUDP(sErr)
        If bRes Then
            Me.btnResetUDP.BackColor = SystemColors.Control
        Else
            Errs.Message("Failure resetting UDP port: " & sErr, RTB Or MSBE)
        End If
    End Sub

    Private Sub btnCloseConx_Click(sender As Object, e As EventArgs) Handles btnCloseConx.Click
        CloseConx()
        btnResetUDP.BackColor = Color.Salmon
    End Sub


#End Region

#Region "New Sail Up reading handlers"
    ' Handles reading of NMEA data
    Private Sub oSocket_UDP_Error(data As String)
        If mbClosing Then Exit Sub

        ' Freeze only stops display in txtMessage; received data is still processed.
        If chkFreeze.Checked Then Exit Sub

        Errs.Message("Serial Port error: " & data, RTB)
    End Sub
    Private Sub oSocket_DataArrival(ByVal sNewString As String)

        'Always get out if we are waiting for a graceful close, do NOT try to keep on reading/executing stuff
        If mbClosing Then Exit Sub

        ' Every rejection below is thrown on purpose, so it ends up in the single Catch and is
        ' shown in txtMessage instead of reaching the socket's caller.
        Try

            'Check to see we have received an NMEA sentence...
            If IsNothing(sNewString) OrElse sNewString = "" Then
                Exit Sub
            End If

            'This one will step over lost data, so no need to swap stream and throw an error with a malformed sentence.
            If Not chkFreeze.Checked Then Errs.Message("frmSailsUpFromUDP: New string: " & sNewString, RTB)


            'Check it starts with a # - else discard
            If Not sNewString.StartsWith("#") Then
                Throw New Exception("frmSailsUpFromUDP: Malformed data (doesn't start with #) - check access code/live checkbox")
            End If

            ' The help text gives the form '#*,<ButtonCode>*', so '#*,2110*' splits into '#*' and
            ' '2110*'; only the second field is used.
            Dim M As String() = Split(sNewString, ",")

            If M.Length < 2 Then
                Throw New Exception("frmSailsUpFromUDP: Malformed data (doesn't start with #) - check access code/live checkbox")
            End If

            'Compare only the numeric values (drop out anything with an asterisk or $ sign
            Dim sNc As String = RemoveIllegalCharacters(M(1), "0123456789")
            If String.IsNullOrEmpty(sNc) Then
                Throw New Exception("frmSailsUpFromUDP: Malformed data (doesn't start with #) - check access code/live checkbox")
            End If

            Dim AccessNumber As Integer = Nothing
            ' CInt throws on text that is not a number or does not fit an Integer; the Catch below
            ' reports it like any other malformed message.
            AccessNumber = CInt(sNc)

            Dim SlUp As clSailsUpQuickAccess

            ' Duplicate button codes resolve to the first matching quick-access entry; later
            ' entries with the same code are never used.
            SlUp = AppState.SailsUpQuickAccessList.Where(Function(x) x.Code = AccessNumber).FirstOrDefault()

            If IsNothing(SlUp) Then
                Throw New Exception(String.Format("frmSailsUpFromUDP: No sails up entry found with code: {0} - Ensure quick access buttons are set up correctly", AccessNumber))
            End If

            ' Sail changes are only turned into events once a day-start event exists.
            If Not AppState.Data.Events.HasDayStartEvent Then
                Throw New Exception("frmSailsUpFromUDP: No data has been recorded. Sail configuration changes will be ignored.")
            End If

            '28 Jan 2022: using IsEqualTo to avoid comparing the Sailnumber, since clEvents don't report skipper or sail numbers.
            If SlUp.SailsUp.IsEqualTo(CurrentSailsUp) Then
                ' CurrentSailsUp is only changed through UpdateCurrentSailsUp, so a repeated code
                ' is suppressed only after the receiver of NewSailsUpEvent reports the new sails
                ' back.
                If Not chkFreeze.Checked Then Errs.Message("frmSailsUpFromUDP: This button's up change is same as last sails up. No command will be created for " & SlUp.SailsUp.Label(True, True, True), RTB)
                Exit Sub
            End If

            Dim newEv As New clEvent
            With newEv
                .DateTime = Now()
                .EventType = EventTypeEnum.SailsUp
                'Setting this property will set the dates
                .SailsUp = SlUp.SailsUp.Copy
            End With
            ' This form does not record the event itself; handlers of NewSailsUpEvent decide what
            ' to do with it.
            RaiseEvent NewSailsUpEvent(Me, newEv, True)

        Catch ex As Exception
            If Not chkFreeze.Checked Then Errs.Message("Serial Port error: " & ex.Message, RTB)
        End Try

    End Sub


#End Region

    Private Sub numListenPort_ValueChanged(sender As Object, e As EventArgs) Handles numListenPort.ValueChanged
        ' Same guard as for chkEnabled, so loading the saved port does not mark the listener as
        ' needing a reopen.
        If mbSetupControls Then Exit Sub
        Me.btnResetUDP.BackColor = Color.Salmon
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        'Display help
        Dim asTmp As String = GetTmpFile("help_sailsupUDP")

        Dim s As String = "Sails-up over UDP message processing" & vbCrLf & vbCrLf
        s &= String.Format("Received sails up messages of the form '#*,<ButtonCode>*' will switch to a sails-up event when the Button code (ie 2110) matches a sails-up button code on the 'Quick access buttons'{0}", vbCrLf, vbCrLf)
        s &= String.Format("{1}'Quick access buttons' list from the main screen {1}../{1}'Quick access buttons'.{1}Duplicate button codes will create the first entry only.{1}", "*", vbCrLf)
        s &= String.Format("{0}The 'Last Received button code' box in the main screen will display the button code last detected.{0}", vbCrLf)
        s &= String.Format("Received button codes on the UDP port will not be processed {0}if it matches the last event's sails-up configuration.{0}", vbCrLf)
        s &= String.Format("{0}If a sails up change is detected it will automatically created a sails-up change event and mark a new leg start{0}and no further changes will be automatically possible{0}", vbCrLf)

        ' The help file is overwritten each time rather than appended to.
        My.Computer.FileSystem.WriteAllText(asTmp, s, False)
        OpenNotepad(asTmp)
    End Sub
End Class
