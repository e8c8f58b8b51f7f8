Imports RBSP
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports System.IO
Imports System.Net
Imports System.Threading
Imports AppCore

Public Class frmUDPtoBravo
    ''' <summary>
    ''' The number of user-selected sails is the mainsail + this.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const c_iNumSails As Integer = 12

    Public Locked As Boolean = True
    Public Event evBringMainToFront()
    Public Event NewSailsUpEvent(sender As Form, ev As clEvent, bSplashScreen As Boolean)
    ''' <summary>
    ''' Raised when fresh perf data has arrived, and the gpPerfData checkboxes have been checked.
    ''' </summary>
    ''' <param name="awa"></param>
    ''' <param name="heel"></param>
    Public Event BravoPerfDataArrived(ByVal awa As Double, ByVal heel As Double, ByVal bsp As Double)

#Region "Properties"
#Region "Generic"
    Public Property BravoOn As Boolean
        Get
            Return chkEnabled.Checked
        End Get
        Set(value As Boolean)
            ' The value is ignored. Outside code can only switch the link off, never on.
            chkEnabled.Checked = False 'Never allow this to be set from outside
        End Set
    End Property

    ''' <summary>
    ''' Returns true if the AutoStart Box is checked
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AutoStart() As Boolean
        Get
            Return chkAutoStart.Checked
        End Get
    End Property
#End Region

#Region "RBS Performance Data Pack"
    ''' <summary>
    ''' Returns true the perf data checkboxes are checked
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property HasPerf() As Boolean
        Get
            'RBS Data Pack
            Return chkPerfDataVspars.Checked AndAlso (chkAWA.Checked Or chkBSP.Checked Or chkHEEL.Checked)
        End Get
    End Property
#End Region

#Region "Wind Tables"
    Public ReadOnly Property AutoChangeWindTables As Boolean
        Get
            Return chkWindTables.Checked
        End Get
    End Property
#End Region
#Region "IP and Port"
    ''' <summary>
    ''' Sets or gets the IP address of the send computer
    ''' </summary>
    ''' <value>An IP Address in dot notation, e.g. '127.0.0.1'</value>
    ''' <returns>An IP Address in dot notation, e.g. '127.0.0.1'</returns>
    ''' <remarks></remarks>
    Public Property SendIP() As String
        Get
            Return txtSendIP.Text
        End Get
        Set(ByVal value As String)
            txtSendIP.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Sets or gets the TCP/IP port on which the send computer is listening
    ''' </summary>
    ''' <value>An Integer up to 65535</value>
    ''' <returns>An Integer up to 65535</returns>
    ''' <remarks></remarks>
    Public Property SendPort() As Integer
        Get
            Return numSendPort.Value
        End Get
        Set(ByVal value As Integer)
            Try
                numSendPort.Value = value
            Catch ex As Exception
                ' NumericUpDown throws outside its 1000 to 10000 range. Example: 70000 falls back
                ' to 5000.
                numSendPort.Value = 5000
            End Try
        End Set
    End Property
#End Region
#End Region


    ''' <summary>
    ''' The hastable in which all the form control values are saved
    ''' </summary>
    ''' <remarks></remarks>
    Private mht As New Hashtable
    ''' <summary>
    ''' Stays True until InitializeForm finishes, so the handlers skip work during load.
    ''' </summary>
    Private mbResetting As Boolean = True ' avoid running some code when program loads then resets the form
    Private mbFormUnloading As Boolean = False
    Private mstrInitFile As String ' Path and file name where all the form field values are saved
    Private mstrTextFile As String ' Path and file name of the sail to wind table text file
    Private mrbspClient As RBSPUdpClient
    Private mSailsUp As New clSailsUp

#Region "Winds tables from Auto Sail Change"
    Private Partial Class SailEntry ' 13 of these: the mainsail and 12 sails
        ''' <summary>
        ''' Binds one row of controls, either the mainsail or one of the 12 sails, to its fixed
        ''' variable code.
        ''' </summary>
        Private mchkSailUsed As CheckBox = Nothing
        Private mtxtBravoVarName As TextBox = Nothing
        Private mtxtObaSailName As TextBox = Nothing
        Private mcboBravoSailType As ComboBox = Nothing
        Private mbOverride As Boolean = False
        Private miBravoRowNumber As Integer = -1
        Public Sub New(chkUsed As CheckBox, _
              txtBravoVar As TextBox, _
              iBravoRowNumber As Integer, _
              txtObaSailName As TextBox, _
              cboSailType As ComboBox, _
              bOverride As Boolean)

            mchkSailUsed = chkUsed
            mtxtBravoVarName = txtBravoVar
            mtxtObaSailName = txtObaSailName
            mcboBravoSailType = cboSailType
            mbOverride = bOverride
            miBravoRowNumber = iBravoRowNumber
        End Sub
        Public ReadOnly Property IsActive() As Boolean
            Get
                If IsNothing(mchkSailUsed) Then Return False
                Return mchkSailUsed.Checked
            End Get
        End Property
        Public ReadOnly Property BravoSailName() As String
            Get
                If IsNothing(mtxtBravoVarName) Then Return ""
                Return mtxtBravoVarName.Text
            End Get
        End Property
        ''' <summary>
        ''' The OBA sail name, e.g. '#1 Jib'
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ObaSailName() As String
            Get
                If IsNothing(mtxtObaSailName) Then Return ""
                Return mtxtObaSailName.Text
            End Get
        End Property
        Public ReadOnly Property SailCode() As Integer
            Get
                Return miBravoRowNumber
            End Get
        End Property
        Public ReadOnly Property SailTypeName() As String
            Get
                ' The mainsail row always reports the override type. Other rows map index 0 to
                ' windward and 1 to leeward. No selection gives "".
                If mbOverride Then Return OVERRIDE_SAILTYPENAME
                If IsNothing(mcboBravoSailType) Then Return ""
                If mcboBravoSailType.SelectedIndex = 0 Then Return VS_WINDWARDNAME
                If mcboBravoSailType.SelectedIndex = 1 Then Return VS_LEEWARDNAME
                Return "" ' default
            End Get
        End Property

    End Class
    Private mlst As New List(Of SailEntry)
#End Region

    ''' <summary>
    ''' The time at which the change should take place
    ''' </summary>
    ''' <remarks></remarks>
    Private mdtSailChangeTime As DateTime = Nothing


#Region "Methods"
    ''' <summary>
    ''' Disables or enables controls according to the enable box state
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EnableFields()
        pnlMain.Enabled = chkEnabled.Checked
        ' While connected, the feature checkboxes and their groups are locked, because the
        ' registered variables were built from them.
        Dim bConnecting As Boolean = Not IsNothing(mrbspClient) AndAlso mrbspClient.IsConnected
        'Mutually exclusive
        chkAutoSailChange.Enabled = Not bConnecting
        chkWindTables.Enabled = Not bConnecting
        chkPerfDataVspars.Enabled = Not bConnecting
        gpWindTableTable.Enabled = chkWindTables.Checked And Not bConnecting
        gpPerfDataVspars.Enabled = chkPerfDataVspars.Checked And Not bConnecting
        gpAutoSailChange.Enabled = chkAutoSailChange.Checked And Not bConnecting

        ' The variable number boxes follow their checkboxes even while connected.
        numBravoVar_AWA.Enabled = chkAWA.Checked
        numBravoVar_BSP.Enabled = chkBSP.Checked
        numBravoVar_Heel.Enabled = chkHEEL.Checked
    End Sub

    ''' <summary>
    ''' Return true if the autosailchange fields are reasonable
    ''' </summary>
    ''' <param name="iBravoRowError">The Bravo row number that caused an error; -1 if the error is a general one</param>
    ''' <param name="strError">A human-readable description of the error</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsAutoSailChangeTableAddInsReasonable(ByRef iBravoRowError As Integer, _
                                                           ByRef strError As String) As Boolean
        Try
            strError = ""
            Dim iNumChecked As Integer = 0
            iBravoRowError = -1
            ' Walks 13 entries: index 0 is the mainsail and 1 to 12 are the other sails. mlst must
            ' already hold c_iNumSails + 1 entries from InitializeForm. Otherwise the indexing
            ' throws, and the Catch below reports it as a general error.
            For iBravo As Integer = 0 To c_iNumSails ' 0-indexed
                If mlst(iBravo).IsActive Then iNumChecked += 1
            Next
            If iNumChecked = 0 Then Throw New Exception("No sails have been selected.")

            ' Unique-ness tests: No duplicate Bravo varnames.
            Dim lstBravoNames As New List(Of String)
            For iBravo As Integer = 0 To c_iNumSails ' 0-indexed
                If Not mlst(iBravo).IsActive Then Continue For ' skip to next one

                If String.IsNullOrEmpty(mlst(iBravo).BravoSailName) Then
                    iBravoRowError = iBravo
                    Throw New Exception($"No Bravo variable name (row #{iBravo + 1})")
                End If

                If lstBravoNames.Contains(mlst(iBravo).BravoSailName) Then
                    iBravoRowError = iBravo
                    Throw New Exception($"The Bravo variable name '{mlst(iBravo).BravoSailName}' is used in at least 2 rows.")
                Else
                    lstBravoNames.Add(mlst(iBravo).BravoSailName)
                End If
            Next

            ' check that the bravo vars are not the same as the bravo row numbers
            Dim lstBravoVars As New List(Of Integer)
            For iBravo As Integer = 0 To c_iNumSails ' 0-indexed
                If Not mlst(iBravo).IsActive Then Continue For ' skip to next one

                If lstBravoVars.Contains(mlst(iBravo).SailCode) Then
                    iBravoRowError = iBravo
                    Throw New Exception($"The Bravo variable '{mlst(iBravo).BravoSailName}' is used for at least 2 rows. You can't have both Bravo Variable '{mlst(iBravo).SailCode}' (the row number) and a user-selectable Bravo Variable of {mlst(iBravo).SailCode}")
                Else
                    lstBravoVars.Add(mlst(iBravo).SailCode)
                End If
            Next

            ' Mainsail checks: it must have a real name
            Dim lstMains As New List(Of String)
            lstMains.AddRange(AppState.Data.SailList.MainsailNames)
            ' This check runs whether or not the mainsail row is active, so a mainsail OBA name is
            ' always required here.
            If String.IsNullOrEmpty(mlst(0).ObaSailName) Then
                iBravoRowError = 0
                Throw New Exception("No OBA name has been specified for the mainsail.")
            End If
            ' If the event lists no mainsail names, only the non-empty test applies.
            If lstMains.Count > 0 Then
                If Not lstMains.Contains(mlst(0).ObaSailName) Then
                    iBravoRowError = 0
                    Throw New Exception("The main OBA name specified is not a mainsail name in this event.")
                End If
            End If

            ' OBA name checks: Every pair of OBA Name/ Bravoname must be valid for this event
            Dim lstSails As New List(Of String)
            lstSails.AddRange(AppState.Data.SailList.AllSailNames)

            For iBravo As Integer = 0 To c_iNumSails
                If Not mlst(iBravo).IsActive Then Continue For ' skip to next one

                If String.IsNullOrEmpty(mlst(iBravo).ObaSailName) Then
                    iBravoRowError = iBravo
                    Throw New Exception($"No OBA sail name for Bravo Snd.Thru var name '{mlst(iBravo).BravoSailName}'")
                Else
                    ' With no sail names known for the event, any non-empty OBA name is accepted.
                    If lstSails.Count > 0 Then ' i.e., sail names exist
                        If Not lstSails.Contains(mlst(iBravo).ObaSailName) Then
                            iBravoRowError = iBravo
                            Throw New Exception($"OBA Name for Bravo var name '{mlst(iBravo).BravoSailName}' is not a valid sail name for this event (check this out)")
                        End If
                    End If
                End If
            Next

            Return True

        Catch ex As Exception
            ' Every failure is raised as an exception so one Catch fills strError. iBravoRowError
            ' is set before each throw, and -1 means a general error.
            strError = ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "autoSailChangeTable set/get sails"
    ''' <summary>
    ''' Updates UI tables with current sails
    ''' </summary>
    ''' <param name="SlUp">the current sails</param>
    ''' <remarks></remarks>
    Public Sub UpdateCurrentSailsUp(ByVal SlUp As clSailsUp)
        ' Nothing resets the held sails to empty and does not trigger a wind table update.
        If IsNothing(SlUp) Then
            mSailsUp = New clSailsUp
            Exit Sub
        End If

        ' Values are copied into the held object rather than keeping the caller's reference.
        mSailsUp.Mainsail = SlUp.Mainsail
        mSailsUp.Headsail = SlUp.Headsail
        mSailsUp.Staysail = SlUp.Staysail
        mSailsUp.Spinnaker = SlUp.Spinnaker
        mSailsUp.MainsailReef = SlUp.MainsailReef
        ' Fire it off
        If Me.AutoChangeWindTables Then CheckUpdateWindTables(mSailsUp)
    End Sub
#End Region
#Region "AutoSailChangeTable"
    ''' <summary>
    ''' The sail to wind table rows read from the text file
    ''' </summary>
    ''' <remarks></remarks>
    Private mlstSailChangeTable As New List(Of WindTableRow)
    ''' <summary>
    ''' Each row is connected to a mainsail reef level or a (Spinnaker Or Headsail Or Staysail)
    ''' </summary>
    ''' <remarks></remarks>
    Private Class WindTableRow
        ''' <summary>
        ''' Maps a fore-sail name and mainsail reef level to the two wind table row numbers. An
        ''' empty name or reef -1 acts as a wildcard.
        ''' </summary>
        Public _sailName As String = ""
        Public _reefLevel As Integer = 0 ' normally 0-3
        ' Row numbers of the wind tables, read from fields 3 and 4.
        Public _windAngle As Integer = -1
        Public _windSpeed As Integer = -1

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Copies field by field so the stored snapshot is independent of the row held in
        ''' mlstSailChangeTable. Nothing leaves the defaults.
        ''' </summary>
        Public Sub New(slCh As WindTableRow)
            If IsNothing(slCh) Then Exit Sub
            _sailName = slCh._sailName
            _reefLevel = slCh._reefLevel
            _windAngle = slCh._windAngle
            _windSpeed = slCh._windSpeed
        End Sub
    End Class

    ''' <summary>
    ''' fill mlstSailChangeTable up from the text file.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSailChangeFromOBAValid(ByRef strError As String) As Boolean
        ' Check that the text file for sail change has been created
        If mstrTextFile = "" OrElse Not File.Exists(mstrTextFile) Then
            strError = "The OBA's " & c_strOBAWindTableFile & " file does not exist in the current folder."
            Return False
        End If

        'Empty the objects
        mlstSailChangeTable = New List(Of WindTableRow)

        ' Read infile
        Try
            Dim strFileText As String = My.Computer.FileSystem.ReadAllText(mstrTextFile)
            ' Lines are split on CR+LF only. A file with bare LF endings arrives as a single line,
            ' which fails the four-field test and is skipped.
            Dim vLines() = Split(strFileText, vbNewLine)
            If IsNothing(vLines) OrElse vLines.Length = 0 Then
                strError = "The file appears to be empty. It should have at least one line."
                Return False
            End If
            For Each str As String In vLines
                str = str.Trim(" "c, vbTab)
                If str = "" Then Continue For ' skip blank lines
                If str.StartsWith(c_sCommentIndicator) Then Continue For ' skip comments
                ' The line is lower-cased before the prefix test, so this only matches if
                ' c_sOBATitle is itself lower case.
                If str.ToLower.StartsWith(c_sOBATitle) Then Continue For ' skip header line

                Dim vWords() = Split(str, c_sOBAdelimeter)
                ' Needs exactly four fields with numeric third and fourth fields. Other lines are
                ' dropped silently, so a malformed mapping simply never matches.
                If vWords.Length <> 4 OrElse
                    Not IsNumeric(vWords(2)) OrElse
                    Not IsNumeric(vWords(3)) Then
                    Continue For ' skip bad line and don't raise an error
                End If

                Dim bl As New WindTableRow
                bl._sailName = vWords(0)
                ' A blank or non-numeric reef field becomes -1. CheckUpdateWindTables treats -1 as
                ' matching any mainsail reef level.
                If vWords(1) = "" OrElse Not IsNumeric(vWords(1)) Then
                    bl._reefLevel = -1
                Else
                    bl._reefLevel = CInt(vWords(1))  ' so this is 0-3
                End If

                ' A negative row number aborts the whole read, and the function returns False.
                ' Rows added before that line remain in mlstSailChangeTable.
                If (Not IsNumeric(vWords(2))) OrElse
                    CInt(vWords(2)) < 0 OrElse
                    (Not IsNumeric(vWords(3))) OrElse
                    CInt(vWords(3)) < 0 Then Throw New Exception("The wind table row must have numeric values at fields 3 and 4.")
                bl._windAngle = CInt(vWords(2))
                bl._windSpeed = CInt(vWords(3))
                mlstSailChangeTable.Add(bl)
            Next
            Return True
        Catch ex As Exception
            strError = "Error reading the OBA's " & c_strOBAWindTableFile & "file: " & ex.Message
            Return False
        End Try
    End Function
#End Region

#Region "AutoSailChange Methods"
    ''' <summary>
    ''' Starts with rows -1/-1. File rows with negative row numbers are rejected, so the first
    ''' matched row never equals this and is always sent.
    ''' </summary>
    Private mSailChangeFromOBALatestReceived As New WindTableRow

    ''' <summary>
    ''' Changes tables if needed.
    ''' </summary>
    ''' <param name="SlUp"></param>
    ''' <remarks></remarks>
    Public Sub CheckUpdateWindTables(ByVal SlUp As clSailsUp)
        ' Check if wind tables need to be changed in Bravo and change them if so.
        If Me.AutoChangeWindTables = False Then Exit Sub
        ' An empty table, such as after a failed file read or with Wind Tables unchecked at reset,
        ' means tables are never changed.
        If mlstSailChangeTable.Count = 0 Then Exit Sub
        If IsNothing(SlUp) Then SlUp = New clSailsUp

        ' Find name of fore sail
        Dim strSailNameToCheck As String = SlUp.Spinnaker
        If strSailNameToCheck = "" Then strSailNameToCheck = SlUp.Headsail
        If strSailNameToCheck = "" Then strSailNameToCheck = SlUp.Staysail

        Dim iMainReefLevelToCheck As Integer = SlUp.MainsailReef ' zero-indexed

        Dim gSailChangeFromOBA As WindTableRow = Nothing
        ' The first row that matches in any of the four ways wins, and all four tests are tried on
        ' each row before moving on. File order therefore decides priority: a wildcard row (blank
        ' sail name or reef -1) placed above an exact sail-and-reef row will be picked instead of
        ' it.
        For Each gSail As WindTableRow In mlstSailChangeTable
            If strSailNameToCheck = gSail._sailName And iMainReefLevelToCheck = gSail._reefLevel Then
                ' Match for both mainsail and headsail
                gSailChangeFromOBA = gSail
                Exit For
            End If

            If "" = gSail._sailName And iMainReefLevelToCheck = gSail._reefLevel Then
                ' No fore-sail, but a matching mainsail reef level
                gSailChangeFromOBA = gSail
                Exit For
            End If

            If strSailNameToCheck = gSail._sailName And gSail._reefLevel = -1 Then
                ' No mainsail reef level
                gSailChangeFromOBA = gSail
                Exit For
            End If

            If "" = gSail._sailName And gSail._reefLevel = -1 Then
                ' Neither fore-sail nor mainsail reef level
                gSailChangeFromOBA = gSail
                Exit For
            End If
        Next
        ' No matching row leaves the current tables in place.
        If IsNothing(gSailChangeFromOBA) Then Exit Sub

        ' If the row is the same as the latest one, don't do anything
        If mSailChangeFromOBALatestReceived._sailName = gSailChangeFromOBA._sailName And mSailChangeFromOBALatestReceived._reefLevel = gSailChangeFromOBA._reefLevel And
            mSailChangeFromOBALatestReceived._windAngle = gSailChangeFromOBA._windAngle And
            mSailChangeFromOBALatestReceived._windSpeed = gSailChangeFromOBA._windSpeed Then
            ShowMessage("Not updating wind tables as new tables would be the same.")
            Exit Sub ' do nothing
        End If

        ' If we are here, we have a change.
        ShowMessage("Changing from forsail " & strSailNameToCheck & ", Mainsail Reef: " & CStr(iMainReefLevelToCheck))
        ' Make the change
        ShowMessage("Setting to spd: " & CStr(gSailChangeFromOBA._windAngle) & ", Ang: " & CStr(gSailChangeFromOBA._windSpeed))
        Try

            ' With no client connected, this call fails into the Catch below, and the tables are
            ' left unchanged.
            Dim bSu As Boolean = mrbspClient.SetSetting(c_sDefaultRBSWindTableSpdName, CDbl(gSailChangeFromOBA._windAngle))
            Dim bAn As Boolean = mrbspClient.SetSetting(c_sDefaultRBSWindTableAngName, CDbl(gSailChangeFromOBA._windSpeed))
            If Not (bSu AndAlso bAn) Then Throw New Exception("The RBS did not accept the wind table settings.")

            AppState.ErrorHandler.Message("Wind table settings set in the RBS. OBA sets up."" ", clErrorHandling.MessageTypeEnum.MSG_IMPORTANT)
            ' The snapshot is taken only once both settings were accepted, so a failed send is
            ' tried again on the next match.
            mSailChangeFromOBALatestReceived = New WindTableRow(gSailChangeFromOBA)
        Catch ex As Exception
            AppState.ErrorHandler.Message("Couldn't set Bravo wind table settings: " & ex.Message, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            ShowMessage("Couldn't set Bravo wind table settings.")
        End Try
    End Sub
#End Region
#Region "Reset UDP"
    ''' <summary>
    ''' Creates a UDP Client from the data provided
    ''' </summary>
    ''' <param name="err">The error message</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ResetUDP(ByRef err As String) As Boolean
        Dim iRow As Integer
        Dim bOK As Boolean
        err = ""
        ' Any existing connection and ping timer are torn down first. A reset that fails at any
        ' later step leaves no client.
        tmrPingBravoServer.Stop()
        CloseConx()
        epErrorProvider.Clear()

        Try
            ' Check the IP Address
            AppState.ErrorHandler.Message("Checking the IP address", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            Dim s() As String = Split(txtSendIP.Text, ".")
            If IsNothing(s) OrElse Not 4 = s.Length Then Throw New Exception(c_strIPERR)
            Dim iMax As Integer = UBound(s)
            For i As Integer = 0 To iMax
                If Not IsNumeric(s(i)) OrElse CInt(s(i)) > 255 Then Throw New Exception(c_strIPERR)
            Next
            AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)

        Catch ex As Exception
            epErrorProvider.SetError(txtSendIP, ex.Message)
            err = ex.Message
            EnableFields()
            Return False
        End Try
        AppState.ErrorHandler.Message("Checking that ports are not doubly defined", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
        ' Port clashes are checked only against links that are switched on. Adrena and Expedition
        ' also need their enabled or running flag, and iDataNet is checked on its send port only.
        If AppState.IsAdrenaOn And AppState.AdrenaEnabled Then
            If numSendPort.Value = AppState.frmUDP_ADRN.SendPort Or numSendPort.Value = AppState.frmUDP_ADRN.RcvPort Then
                epErrorProvider.SetError(numSendPort, c_strPORT_USESAME)
                err = c_strPORT_USESAME
                EnableFields()
                Return False
            End If
        End If
        If AppState.IsExpeditionOn And AppState.ExpRunning Then
            If numSendPort.Value = AppState.frmUDP_EXP.SendPort Or numSendPort.Value = AppState.frmUDP_EXP.RcvPort Then
                epErrorProvider.SetError(numSendPort, c_strPORT_USESAME)
                err = c_strPORT_USESAME
                EnableFields()
                Return False
            End If
        End If
        If AppState.IsiDataNetOn Then
            If numSendPort.Value = AppState.frmUDP_iDataNet.SendPort Then
                epErrorProvider.SetError(numSendPort, c_strPORT_USESAME)
                err = c_strPORT_USESAME
                EnableFields()
                Return False
            End If
        End If
        If AppState.IsVSparsOn Then
            If numSendPort.Value = AppState.frmUDP_VSP.SendPort Or numSendPort.Value = AppState.frmUDP_VSP.RcvPort Then
                epErrorProvider.SetError(numSendPort, c_strPORT_USEVSPARS)
                err = c_strPORT_USEVSPARS
                EnableFields()
                Return False
            End If
        End If

        AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)

        AppState.ErrorHandler.Message($"AutoSailChange from OBA is {IIf(Me.chkAutoSailChange.Checked, "Checked.", "Not Checked.")}", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
        ' Sail mapping errors stop the reset before any connection is made. Wind table file errors
        ' below do not.
        If chkAutoSailChange.Checked Then
            ' Check the data
            err = ""
            AppState.ErrorHandler.Message("Filling dialog with OBA data.", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            bOK = IsAutoSailChangeTableAddInsReasonable(iRow, err)

            If Not bOK Then
                tbcTabControl.SelectedTab = tabAutoSailChange
                If iRow >= 0 Then
                    Try
                        Dim chkRow As CheckBox
                        If iRow = 0 Then
                            chkRow = chkBravoMainsailEnabled
                        Else
                            ' Row controls are looked up by name. The suffix N in
                            ' chkBravoSailEnabled_N must equal the mlst index, as set up in
                            ' InitializeForm.
                            chkRow = CType(pnlBravoSails_Values.Controls($"chkBravoSailEnabled_{iRow}"), CheckBox)
                        End If

                        ' Need to put this in to get the error icon to appear
                        pnlBravoSails_Values.ScrollControlIntoView(chkRow)
                        epErrorProvider.SetIconAlignment(chkRow, ErrorIconAlignment.MiddleLeft)
                        epErrorProvider.SetError(chkRow, err)
                    Catch ex As Exception
                    End Try
                Else
                    ' General error
                    epErrorProvider.SetIconAlignment(lblAutoSailChange, ErrorIconAlignment.MiddleLeft)
                    epErrorProvider.SetError(lblAutoSailChange, err)
                End If

                AppState.ErrorHandler.Message($"No OBA data is {vbNewLine}{err}", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                Return False
            Else
                AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            End If
        End If

        ' Need to get the info from the send_wind... file no mater what
        mlstSailChangeTable = New List(Of WindTableRow)
        AppState.ErrorHandler.Message($"WindTables from OBA is {IIf(Me.chkWindTables.Checked, "Checked.", "Not Checked.")}", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
        If chkWindTables.Checked Then
            Dim strError As String = ""
            bOK = IsSailChangeFromOBAValid(strError)
            If Not bOK Then
                AppState.ErrorHandler.Message($"No wind table data is {vbNewLine}{strError}", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                ' do not exit; continue with other options.
                If Me.Visible Then ShowMessage(strError)
            Else
                AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            End If
        End If
        Dim ipIptmp As IPAddress = IPAddress.Parse(txtSendIP.Text)
        ' numSendPort is limited to 1000 to 10000, which always fits a UInt16.
        Dim iPorttmp As UInt16 = UInt16.Parse(numSendPort.Value)
        mrbspClient = New RBSPUdpClient(ipIptmp, iPorttmp, 5000)

        ' Set up event handling
        RemoveHandler mrbspClient.RefreshedVarsChanged, AddressOf mrbspClient_RefreshedVarsChanged
        ' The handler is attached only when perf data or auto sail change is in use. Otherwise
        ' refreshed values are never processed by this form.
        If chkPerfDataVspars.Checked Or chkAutoSailChange.Checked Then AddHandler mrbspClient.RefreshedVarsChanged, AddressOf mrbspClient_RefreshedVarsChanged

        Try
            ShowMessage("Connecting to the RBS.....")
            AppState.ErrorHandler.Message("Connecting to the RBS.....", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            mrbspClient.Connect()
            If mrbspClient.IsConnected = False Then Throw New Exception(c_sNotConnected)
            ShowMessage("Check passed")
            AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)

            ' To be safe, ...
            Dim ok4 As Boolean = mrbspClient.DisableRefreshedVars()
            Dim ok5 As Boolean = mrbspClient.ClearRefreshedVars()

            ' ''''' Refreshed vars needed for VSPARS
            If chkPerfDataVspars.Checked Then
                ' if AWA is enabled
                If chkAWA.Checked Then
                    ShowMessage($"Setting var {CInt(numBravoVar_AWA.Value)} to refresh automatically.....")
                    AppState.ErrorHandler.Message($"Setting var {CInt(numBravoVar_AWA.Value)} to refresh automatically.....", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    bOK = mrbspClient.SetRefreshedVar(CInt(numBravoVar_AWA.Value), "AWA", "AWA", 1)
                    If bOK Then
                        ShowMessage("Check passed")
                        AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    Else
                        ShowMessage(c_sCouldNotSetAutoUpdate)
                        AppState.ErrorHandler.Message(c_sCouldNotSetAutoUpdate, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    End If
                End If

                ' If heel is enabled
                If chkHEEL.Checked Then
                    ShowMessage($"Setting var {CInt(numBravoVar_Heel.Value)} to refresh automatically.....")
                    AppState.ErrorHandler.Message($"Setting var {CInt(numBravoVar_Heel.Value)} to refresh automatically.....", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    bOK = mrbspClient.SetRefreshedVar(CInt(numBravoVar_Heel.Value), c_sDefaultRBSPerfHeelName, "HEEL", 1)
                    If bOK Then
                        ShowMessage("Check passed")
                        AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    Else
                        ShowMessage(c_sCouldNotSetAutoUpdate)
                        AppState.ErrorHandler.Message(c_sCouldNotSetAutoUpdate, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    End If
                End If  '  chkHeel.checked

                ' If bsp is enabled
                If chkBSP.Checked Then
                    ShowMessage($"Setting var {CInt(numBravoVar_BSP.Value)} to refresh automatically.....")
                    AppState.ErrorHandler.Message($"Setting var {CInt(numBravoVar_BSP.Value)} to refresh automatically.....", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    bOK = mrbspClient.SetRefreshedVar(CInt(numBravoVar_BSP.Value), c_sDefaultRBSPerfBSPName, "BSP", 1)
                    If bOK Then
                        ShowMessage("Check passed")
                        AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    Else
                        ShowMessage(c_sCouldNotSetAutoUpdate)
                        AppState.ErrorHandler.Message(c_sCouldNotSetAutoUpdate, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    End If
                End If  '  chkBsp.checked
            End If

            ' ''''' Refreshed vars need for auto sail change
            ' Tell which sails will be announced and set these variables to refresh automatically
            If chkAutoSailChange.Checked Then
                For iBrv As Integer = 0 To c_iNumSails
                    If Not mlst(iBrv).IsActive Then Continue For ' skip to next one
                    ShowMessage($"Setting Bravo Env Var {mlst(iBrv).SailCode}('{mlst(iBrv).BravoSailName}')  to refresh automatically for sail '{mlst(iBrv).ObaSailName}'.....")
                    AppState.ErrorHandler.Message($"Setting Bravo Env Var {mlst(iBrv).SailCode}('{mlst(iBrv).BravoSailName}')  to refresh automatically for sail '{mlst(iBrv).ObaSailName}'.....", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    ' Registers under SailCode, which is the key compared against in the data
                    ' handler.
                    bOK = mrbspClient.SetRefreshedVar(mlst(iBrv).SailCode, mlst(iBrv).BravoSailName, mlst(iBrv).ObaSailName, 1)
                    If bOK Then
                        ShowMessage("Check passed")
                        AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    Else
                        ShowMessage(c_sCouldNotSetAutoUpdate)
                        AppState.ErrorHandler.Message(c_sCouldNotSetAutoUpdate, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                    End If
                Next
            End If

            ' ''''''' Enable all variables, turn the Pinging on
            ShowMessage("Setting refresh of vars to 2 sec ... ")
            AppState.ErrorHandler.Message("Setting refresh of vars to 2 sec ... ", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            bOK = mrbspClient.EnableRefreshedVars(2.0) ' 2 second refresh
            If bOK Then
                ShowMessage("Check passed")
                AppState.ErrorHandler.Message("Check passed", clErrorHandling.MessageTypeEnum.MSG_STANDARD)
                ' The keep-alive runs only after refresh was enabled. A value of 0 turns pinging
                ' off. Example: 20 s gives an interval of 20000 ms.
                If numKeepAlive.Value > 0 Then
                    tmrPingBravoServer.Interval = CInt(numKeepAlive.Value * 1000)
                    tmrPingBravoServer.Start()
                End If
            Else
                ShowMessage(c_sCouldNotSetAutoUpdate)
                AppState.ErrorHandler.Message(c_sCouldNotSetAutoUpdate, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            End If

        Catch ex As Exception
            ' Any exception during setup closes the half-built connection. The salmon button marks
            ' that a reset is still needed.
            CloseConx()
            err = ex.Message
            ShowMessage(c_Error)
            AppState.ErrorHandler.Message(c_Error, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            btnResetUDP.BackColor = Color.Salmon
            EnableFields()
            Return False
        End Try

        EnableFields()
        AppState.ErrorHandler.Message(c_Success, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
        Return True
    End Function
#End Region

#Region "Close Conx"
    ''' <summary>
    ''' Closes the socket connection
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseConx()
        tmrPingBravoServer.Stop()
        If IsNothing(mrbspClient) Then Exit Sub
        Try
            ' The handler is detached before disconnecting, so no refreshed values are handled
            ' mid-shutdown. Exceptions are swallowed, so closing never fails.
            RemoveHandler mrbspClient.RefreshedVarsChanged, AddressOf mrbspClient_RefreshedVarsChanged
            ' Give it a chance to shutdown before disconnecting
            Thread.Sleep(200)
            mrbspClient.Disconnect()
            mrbspClient = Nothing
        Catch ex As Exception
        End Try
        EnableFields()
    End Sub
#End Region

#Region "Text to write to the form"
    ''' <summary>
    ''' Writes a highlighted message, unless the form is hidden or messages are paused.
    ''' </summary>
    Private Sub ShowAlert(ByVal strText As String)
        ' Hidden or paused messages are dropped, not queued.
        If Not Me.Visible Then Exit Sub
        If Not chkPauseMessages.Checked Then AppendMessage(strText, Color.Red, FontStyle.Italic)
    End Sub

    ''' <summary>
    ''' Writes a message, unless the form is hidden or messages are paused.
    ''' </summary>
    Private Sub ShowMessage(ByVal strText As String)
        If Me.Visible Then
            If chkPauseMessages.Checked Then Exit Sub
            AppendMessage(strText, SystemColors.WindowText, FontStyle.Bold)
        End If
    End Sub

    ''' <summary>
    ''' Adds the text at the top of the message box. If there is too much text, the box is cut down.
    ''' </summary>
    Private Sub AppendMessage(ByVal strText As String, ByVal c As Color, ByVal f As FontStyle)
        ' Calls from a non-UI thread are marshalled onto the control's thread with a blocking
        ' Invoke.
        If txtMessage.InvokeRequired Then
            txtMessage.Invoke(New RefreshCallback(Sub() AppendMessage(strText, c, f)))
        Else
            Try
                ' New text goes at the top, so trimming keeps the newest part. Example: 10001
                ' chars are cut to the first 5000, and the rich formatting is lost.
                If txtMessage.Text.Length > 10000 Then
                    txtMessage.Text = Mid(txtMessage.Text, 1, 5000)
                End If
                txtMessage.Select(0, 0)
                txtMessage.SelectionFont = New Font(Control.DefaultFont, f)
                txtMessage.SelectionColor = c
                txtMessage.SelectedText = strText & vbNewLine
                txtMessage.Refresh()
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

#Region "UI events"
    ''' <summary>
    ''' Any of these changes alters what must be registered with the RBS, so the connection is
    ''' closed and Reset UDP is flagged.
    ''' </summary>
    Private Sub chkEnabled_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkEnabled.CheckedChanged,
        chkWindTables.CheckedChanged, chkPerfDataVspars.CheckedChanged
        If mbResetting Then Exit Sub
        CloseConx()
        EnableFields()
        btnResetUDP.BackColor = Color.Salmon
    End Sub

    ''' <summary>
    ''' Handles keyboard changes in the IP address
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="ev"></param>
    ''' <remarks></remarks>
    Private Sub txtSendIP_KeyPress(sender As Object, ev As KeyPressEventArgs) Handles txtSendIP.KeyPress
        If mbResetting Then Exit Sub
        btnResetUDP.BackColor = Color.Salmon
    End Sub

    ''' <summary>
    ''' Keep-alive changes apply at once. A send-port change only restarts the timer and does not
    ''' reconnect.
    ''' </summary>
    Private Sub ChangedNumSendPort(sender As Object, e As System.EventArgs) Handles numSendPort.ValueChanged, numKeepAlive.ValueChanged
        If mbResetting Then Exit Sub
        tmrPingBravoServer.Stop()
        If numKeepAlive.Value > 0 Then
            tmrPingBravoServer.Interval = CInt(numKeepAlive.Value * 1000)
            tmrPingBravoServer.Start()
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnResetPort_Click(sender As Object, e As System.EventArgs) Handles btnResetPort.Click
        numSendPort.Value = 5242
        btnResetUDP.BackColor = Color.Salmon
    End Sub

#Region "Timer"
    Private Sub tmrPingBravoServer_Tick(sender As Object, e As System.EventArgs) Handles tmrPingBravoServer.Tick

        If mbResetting Then Exit Sub

        ShowMessage(c_strPING)
        Try
            ' With no client, this fails into the Catch and reports no contact.
            Dim bRes As Object = mrbspClient.Ping()       ' Fast, or else blocks
            If bRes Then
                ShowAlert(c_sStillThere)
            Else
                ShowMessage(c_sNotThere)
                Exit Sub
            End If
        Catch ex As Exception
            ShowMessage(c_sNoContact & ex.Message)
        End Try
    End Sub
#End Region

    Private Sub EnableStuffThatShouldBe(sender As Object, e As System.EventArgs) Handles chkAWA.CheckedChanged,
        chkHEEL.CheckedChanged, chkBSP.CheckedChanged, chkAutoSailChange.CheckedChanged
        If mbResetting Then Exit Sub
        EnableFields()
    End Sub
#End Region

#Region "Close and initialize"
    ''' <summary>
    ''' Sets up the form. Call before opening it.
    ''' </summary>
    ''' <param name="InitFile_">The path to the file that stores the last settings</param>
    ''' <remarks></remarks>
    Public Sub InitializeForm(InitFile_ As String)
        mstrInitFile = InitFile_
        ' GetDirectoryName returns no trailing separator, so this path is only well formed if
        ' ACTIVE_FOLDER supplies one.
        mstrTextFile = Path.GetDirectoryName(mstrInitFile) & ACTIVE_FOLDER & NAME_OF_SAIL_TO_VALUE_FILE


#Region "Add to hashtable"
        ' Hashtable.Add throws on a duplicate key, so InitializeForm may run only once per form
        ' instance. Saved values are keyed by control Name, so renaming a control loses its stored
        ' value.
        mht.Add(chkEnabled.Name, chkEnabled)
        mht.Add(txtSendIP.Name, txtSendIP)
        mht.Add(numSendPort.Name, numSendPort)

        ' Perf data from Bravo
        mht.Add(chkAWA.Name, chkAWA)
        mht.Add(chkBSP.Name, chkBSP)
        mht.Add(chkHEEL.Name, chkHEEL)
        mht.Add(numBravoVar_AWA.Name, numBravoVar_AWA)
        mht.Add(numBravoVar_BSP.Name, numBravoVar_BSP)
        mht.Add(numBravoVar_Heel.Name, numBravoVar_Heel)
        mht.Add(numKeepAlive.Name, numKeepAlive)
        mht.Add(chkAutoStart.Name, chkAutoStart)

        ' Change sails with variables auto-update
        mht.Add(chkAutoSailChange.Name, chkAutoSailChange)
        mht.Add(chkBravoMainsailEnabled.Name, chkBravoMainsailEnabled)
        mht.Add(txtBravoMainsailName.Name, txtBravoMainsailName)
        mht.Add(txtObaMainsailName.Name, txtObaMainsailName)

        '''''''''''''''''''''''''''''''
        ' BRAVO SAILS
        For iBrv As Integer = 1 To c_iNumSails
            Dim chk As CheckBox = CType(pnlBravoSails_Values.Controls($"chkBravoSailEnabled_{iBrv}"), CheckBox)
            Dim txtBravoName As TextBox = CType(pnlBravoSails_Values.Controls($"txtBravoName_{iBrv}"), TextBox)
            Dim txtObaSailName As TextBox = CType(pnlBravoSails_Values.Controls($"txtObaSailname_{iBrv}"), TextBox)
            Dim cboSailType As ComboBox = CType(pnlBravoSails_Values.Controls($"cboBravoSailType_{iBrv}"), ComboBox)
            ' Defaults each type to Upwind before the saved values are read, so a stored selection
            ' overrides it.
            cboSailType.SelectedIndex = 0

            mht.Add(chk.Name, chk)
            mht.Add(txtBravoName.Name, txtBravoName)
            mht.Add(txtObaSailName.Name, txtObaSailName)
            mht.Add(cboSailType.Name, cboSailType)
        Next
        '''''''''''''''''''''''''''''''''''''''
#End Region

        mht.Add(numStability.Name, numStability)

        'Wind table
        mht.Add(chkWindTables.Name, chkWindTables)
        mht.Add(numWindSpeedTableBravoVarNum.Name, numWindSpeedTableBravoVarNum)
        mht.Add(numWindAngleTableBravoVarNum.Name, numWindAngleTableBravoVarNum)

        ' Read the values if there
        Dim bRead As Boolean = ReadFormControlsFromXML(mstrInitFile, mht, NOD_FORMDATA, "")
        EnableFields() ' enable stuff that should be


        ' Fill the table of sails
        Dim iStart As Integer = 100
        mlst.Add(New SailEntry(chkBravoMainsailEnabled, txtBravoMainsailName, iStart, txtObaMainsailName, Nothing, True))
        mlst(0).EnableFields()
        ' Handlers are attached only after mlst is complete, because CheckedChangedEventHandler
        ' indexes it.
        AddHandler chkBravoMainsailEnabled.CheckedChanged, AddressOf CheckedChangedEventHandler
        For i As Integer = 1 To c_iNumSails
            Dim chk As CheckBox = CType(pnlBravoSails_Values.Controls($"chkBravoSailEnabled_{i}"), CheckBox)
            Dim txtBravoName As TextBox = CType(pnlBravoSails_Values.Controls($"txtBravoName_{i}"), TextBox)
            Dim txtObaSailName As TextBox = CType(pnlBravoSails_Values.Controls($"txtObaSailname_{i}"), TextBox)
            Dim cboSailType As ComboBox = CType(pnlBravoSails_Values.Controls($"cboBravoSailType_{i}"), ComboBox)
            mlst.Add(New SailEntry(chk, txtBravoName, iStart + i, txtObaSailName, cboSailType, False))
            mlst(i).EnableFields()
            AddHandler chk.CheckedChanged, AddressOf CheckedChangedEventHandler
        Next
        btnResetUDP.BackColor = SystemColors.Control
        ' Cleared last, so CheckedChanged and ValueChanged events fired while saved values load do
        ' not close the connection or touch timers.
        mbResetting = False
    End Sub
#End Region

#Region "Form events"
    Private Sub frmUDPtoBravo_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' most of this is done automatically since the file gets written to the disk all the time.
        Dim tst As Boolean = WriteFormControlsToXML(mstrInitFile, mht, NOD_FORMDATA, "")
        ' Settings are written in both cases. When Locked, closing only hides the form and the
        ' connection stays up.
        If Locked Then
            e.Cancel = True
            Me.Visible = False

            RaiseEvent evBringMainToFront()
        Else
            ' Close all connections
            CloseConx()
            ' Makes the data handler ignore refreshed values that arrive during teardown.
            mbFormUnloading = True
        End If
    End Sub

    Private Sub frmUDPtoBravo_Load(sender As Object, e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub btnResetUDP_Click(sender As Object, e As System.EventArgs) Handles btnResetUDP.Click
        Dim err As String = ""

        ShowMessage(c_sAttemptConnect)
        If ResetUDP(err) Then
            btnResetUDP.BackColor = SystemColors.Control
            ' Settings are saved only after a successful reset.
            Dim t As Boolean = WriteFormControlsToXML(mstrInitFile, mht, NOD_FORMDATA, "") ' write data in case of crash
        Else
            ShowMessage(c_sGotError & err)
            AppState.ErrorHandler.Message(c_sGotError & err, clErrorHandling.MessageTypeEnum.MSG_ERROR)
        End If
    End Sub
#End Region

#Region "Test button"

    Private Sub btnTestUDP_Click(sender As Object, e As System.EventArgs) Handles btnTestUDP.Click
        Dim err As String = ""
        If IsNothing(mrbspClient) Then
            Dim halt = MsgBox(c_sTestErrClient, MsgBoxStyle.Information, c_sTestMB)
            Exit Sub
        End If
        ShowMessage(c_strPING)
        Try
            Dim bRes As Object = mrbspClient.Ping()       ' Fast, or else blocks
            If bRes Then
                ShowAlert(c_sStillThere)
            Else
                ShowMessage(c_sNotThere)
            End If
        Catch ex As Exception
            ShowMessage(c_sNoContact & ex.Message)
        End Try
    End Sub
#End Region

#Region "Data received"

    ''' <summary>
    ''' Handles the refreshed variables sent by the RBS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mrbspClient_RefreshedVarsChanged(sender As Object, e As SVEventArgs)
        ' PERFORMANCE DATA and AUTO SAIL CHANGE
        ' Get the Bravo data and handle it.
        If mbFormUnloading Then Exit Sub

        ' 1. Tests
        If IsNothing(e) Then
            Dim dty As DateTime = Now()
            ShowAlert(dty.ToString(c_sFormatTime) & c_sReceivedEventSvct)
            AppState.ErrorHandler.Message(c_sReceivedEventSvcr, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            Exit Sub
        End If
        If IsNothing(e.Data) Then
            Dim dty As DateTime = Now()
            ShowAlert(dty.ToString(c_sFormatTime) & c_sReceivedEventSvrct)
            AppState.ErrorHandler.Message(c_sReceivedEventSvrcr, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            Exit Sub
        End If
        If e.Data.Count = 0 Then
            Dim dty As DateTime = Now()
            ShowAlert(dty.ToString(c_sFormatTime) & c_sReceivedEventSvrn0r)
            AppState.ErrorHandler.Message(c_sReceivedEventSvrn0rr, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            Exit Sub
        End If

        ' 2. HANDLE PERF DATA, IF NECC
        If Me.HasPerf Then
            Try
                ' RBS Variables
                Dim awa As Double = Double.NaN
                Dim heel As Double = Double.NaN
                Dim BSP As Double = Double.NaN

                ' Go through all the data...
                For Each iKey As Integer In e.Data.Keys
                    If chkAWA.Checked AndAlso iKey = CInt(numBravoVar_AWA.Value) Then
                        awa = CDbl(e.Data(CByte(iKey)))
                        Dim dty As DateTime = Now()
                        ShowAlert(dty.ToString(c_sFormatTime) & c_sReceivedAWA & e.Data(CByte(iKey)))
                    ElseIf chkHEEL.Checked AndAlso iKey = CInt(numBravoVar_Heel.Value) Then
                        heel = CDbl(e.Data(CByte(iKey)))
                        Dim dty As DateTime = Now()
                        ShowAlert(dty.ToString(c_sFormatTime) & c_sReceivedHEEL & e.Data(CByte(iKey)))
                    ElseIf chkBSP.Checked AndAlso iKey = CInt(numBravoVar_BSP.Value) Then
                        BSP = CDbl(e.Data(CByte(iKey)))
                        Dim dty As DateTime = Now()
                        ShowAlert(dty.ToString(c_sFormatTime) & c_sReceivedBSP & e.Data(CByte(iKey)))
                    End If
                Next
                ' The event is raised only when AWA, heel and BSP were all found in this same
                ' update. A batch missing any one of them raises nothing.
                If Not (Double.IsNaN(awa) Or Double.IsNaN(heel) Or Double.IsNaN(BSP)) Then
                    RaiseEvent BravoPerfDataArrived(awa, heel, BSP)
                End If
            Catch ex As Exception
                Dim dty As DateTime = Now()
                ShowAlert(dty.ToString(c_sFormatTime) & c_sReceivedErr & ex.Message)
                AppState.ErrorHandler.Message(c_sReceivedErrF & ex.Message, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            End Try
        End If

        ' 3. HANDLE AUTO SAIL CHANGE, IF NECC
        If Me.chkAutoSailChange.Checked Then
            ' If none of the sails in the list have changed, do nothing.
            Dim bOneIsChanged As Boolean = False
            ' Reconstruct the sails up using the Bravo variables
            Dim sUp As New clSailsUp
            ' Mainsail source order: the active mainsail row, then the held sails, then the events
            ' log. Failure of the last leaves it empty.
            If mlst(0).IsActive Then
                sUp.Mainsail = mlst(0).ObaSailName
            Else
                ' Get the mainsail from the current sails, or else from the events
                If mSailsUp.Mainsail <> "" Then
                    sUp.Mainsail = mSailsUp.Mainsail
                Else
                    Try
                        sUp.Mainsail = AppState.Data.Events.GetSailsUpAtTime(Now).Mainsail
                    Catch ex As Exception
                    End Try
                End If
            End If
            Try
                Dim lstSails As New List(Of String) ' The list of fore-sails that have to change
                For Each k As Integer In e.Data.Keys
                    If mlst(0).IsActive AndAlso k = mlst(0).SailCode Then
                        ' The mainsail reef has changed in Bravo. 
                        bOneIsChanged = True
                        ' The mainsail variable carries the reef level, and -1 means the mainsail
                        ' is down. Example: 0 gives reef 0, 2 gives reef 2, and -1 clears the
                        ' mainsail name.
                        If CInt(e.Data(CByte(k))) = -1 Then
                            sUp.Mainsail = ""
                        Else
                            sUp.MainsailReef = CInt(e.Data(CByte(k)))
                        End If
                    Else
                        ' Go through the different row numbers, looking for one that changed to 1
                        For iBravoSailNum As Integer = 1 To c_iNumSails
                            If Not (mlst(iBravoSailNum).IsActive) Then Continue For ' skip to the next one
                            If k <> mlst(iBravoSailNum).SailCode Then Continue For ' skip to next one
                            ' A fore-sail variable counts only when its value is exactly 1. Any
                            ' other value is skipped and does not mark the batch as changed.
                            If CInt(e.Data(CByte(k))) <> 1 Then Continue For
                            ' If we are here, the variable is up.
                            bOneIsChanged = True
                            If mlst(iBravoSailNum).SailTypeName = VS_WINDWARDNAME Then
                                If Not (lstSails.Contains(mlst(iBravoSailNum).ObaSailName)) Then
                                    lstSails.Add(mlst(iBravoSailNum).ObaSailName)
                                End If
                            ElseIf mlst(iBravoSailNum).SailTypeName = VS_LEEWARDNAME Then
                                ' Only the first downwind sail reported in a batch becomes the
                                ' spinnaker. Later ones in the same batch are dropped.
                                If String.IsNullOrEmpty(sUp.Spinnaker) Then
                                    ' assume it's a spinnaker
                                    sUp.Spinnaker = mlst(iBravoSailNum).ObaSailName
                                End If
                            End If
                        Next
                    End If
                Next

                ' Try to add the fore-sail list to sails up. There are a number of possibilities, depending if it's a
                ' Headsail, staysail pair or a spinnaker and the number of sails in the list.

                If bOneIsChanged Then
                    ' First test if it's a headsail and a staysail
                    If String.IsNullOrEmpty(sUp.Spinnaker) Then ' it's not a spinnaker
                        ' The upwind list is assigned by count, in the order the variables
                        ' arrived. Without a spinnaker, one sail becomes the staysail, and two or
                        ' more become headsail then staysail; any extra are ignored. With a
                        ' spinnaker, one sail is the headsail and two are headsail and staysail.
                        ' Three or more replace the spinnaker with the first upwind sail, then
                        ' fill headsail and staysail.
                        If lstSails.Count = 1 Then
                            sUp.Staysail = lstSails(0)
                        ElseIf lstSails.Count > 1 Then ' at least 2, assume it's a staysail and headsail combination
                            sUp.Headsail = lstSails(0)
                            sUp.Staysail = lstSails(1)
                        End If
                    Else ' it is a spinnaker
                        If lstSails.Count = 1 Then
                            sUp.Headsail = lstSails(0)
                        ElseIf lstSails.Count = 2 Then ' could be a staysail spin combination
                            sUp.Headsail = lstSails(0)
                            sUp.Staysail = lstSails(1)
                        Else
                            If lstSails.Count >= 3 Then
                                sUp.Spinnaker = lstSails(0)
                                sUp.Headsail = lstSails(1)
                                sUp.Staysail = lstSails(2)
                            End If
                        End If
                    End If
                    Dim dty As DateTime = Now()
                    ShowAlert(dty.ToString(c_sFormatTime) & c_sAutoSailChangeReconstructed & sUp.Label(True, True, True))

                    ' We have the reconstructed sails up from Bravo. Let's do something with it.
                    If sUp.IsEqualTo(mSailsUp) Then
                        ' if we are already at the right sails up, we don't care.
                        mdtSailChangeTime = Nothing
                    Else
                        ' Sail changes are debounced. The first differing reconstruction schedules
                        ' the change numStability seconds ahead. The change fires on the first
                        ' differing update at or after that time. Example: with numStability = 15
                        ' and 2 s refreshes, a change first seen at t=0 is raised at the first
                        ' update at or after t=15. A reconstruction equal to mSailsUp cancels the
                        ' pending change. A different one arriving during the wait is accepted
                        ' without restarting the clock.
                        If mdtSailChangeTime = Nothing Then
                            ' We are not slotted to change the sails. Slot it
                            mdtSailChangeTime = Now.AddSeconds(CDbl(numStability.Value))
                        Else
                            ' We are slotted to change the sails. Check if we are past the time limit.
                            If Now >= mdtSailChangeTime Then
                                ' Generate a new sail change event
                                mSailsUp = sUp.Copy
                                Dim evV As New clEvent
                                evV.DateTime = Now
                                evV.EventType = EventTypeEnum.SailsUp
                                evV.SailsUp = mSailsUp
                                evV.Comments = "Change sails from the OBA variables."
                                mdtSailChangeTime = Nothing
                                RaiseEvent NewSailsUpEvent(Me, evV, False)
                            End If
                        End If
                    End If
                End If  '  If bOneIsChanged Then
            Catch ex As Exception
                Dim dty As DateTime = Now()
                ShowAlert(dty.ToString(c_sFormatTime) & c_sReceivedErr & ex.Message)
                AppState.ErrorHandler.Message(c_sReceivedErrForSail & ex.Message, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
            End Try
        End If
    End Sub

    Private Sub btnGetCurrWindTables_Click(sender As Object, e As System.EventArgs) Handles btnGetCurrWindTables.Click
        ' Both rows at -1 means no wind table row has been set in the RBS since the form was created.
        If IsNothing(mSailChangeFromOBALatestReceived) OrElse
            mSailChangeFromOBALatestReceived._windSpeed < 0 And mSailChangeFromOBALatestReceived._windAngle < 0 Then
            ShowMessage(c_sCouldNotUpdateWind)
            Exit Sub
        End If
        ShowMessage(c_sReceivedSpdActual & CStr(mSailChangeFromOBALatestReceived._windAngle))
        ShowMessage(c_sReceivedAngActual & CStr(mSailChangeFromOBALatestReceived._windSpeed))
        AppState.ErrorHandler.Message(c_sOBARequestsSpdAngSetting & CStr(mSailChangeFromOBALatestReceived._windAngle) & "/" &
          CStr(mSailChangeFromOBALatestReceived._windSpeed), clErrorHandling.MessageTypeEnum.MSG_STANDARD)
    End Sub

#End Region

#Region "Auto start"
    Private Sub chkAutoStart_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAutoStart.CheckedChanged
        If mbResetting Then Exit Sub
        If IsNothing(mrbspClient) Then Exit Sub
        If Not mrbspClient.IsConnected Then Exit Sub
        btnResetUDP.BackColor = Color.Salmon
    End Sub
#End Region

#Region "AutoSailChange"

    Private Sub btnSailMapping_Click(sender As Object, e As System.EventArgs) Handles btnSailMapping.Click

        ' The template is written only when the file is absent, so an existing mapping is never
        ' overwritten.
        Dim strTemplate As String = "spinnaker, " & c_iWindTableEmptySpinValue & vbNewLine &
        c_sTitle_strObaSailName & ", " & c_sTitle_iMainsailReef & ", " & c_sTitle_iWindSpeeedtableRow_Num & ", " & c_sTitle_iWindAngletableRow_Num
        If Not File.Exists(mstrTextFile) Then
            File.WriteAllText(mstrTextFile, strTemplate)
        End If
        OpenNotepad(mstrTextFile)
        ' The mapping is read at reset, so editing it takes effect only after Reset UDP.
        btnResetUDP.BackColor = Color.Salmon ' so the can be reset to send up levels
    End Sub

    Private Sub btnCloseConx_Click(sender As Object, e As System.EventArgs) Handles btnCloseConx.Click
        CloseConx()
        btnResetUDP.BackColor = Color.Salmon ' so the can be reset to send up levels
    End Sub
#End Region

    Private Sub btnListMappings_Click(sender As Object, e As System.EventArgs) Handles btnListMappings.Click
        Dim strError As String = ""
        Dim bOK As Boolean = IsSailChangeFromOBAValid(strError)
        If Not bOK Then
            ShowMessage("OBA file not loaded correctly: " & strError)
            Exit Sub
        End If
        If mlstSailChangeTable.Count = 0 Then
            ShowMessage("OBA file not loaded correctly: no lines in table")
            Exit Sub
        End If

        Dim msgT As Object = "OBA Wind Table differentials: " & vbNewLine
        For Each cg As WindTableRow In mlstSailChangeTable
            msgT &= vbNewLine
            If cg._sailName = "" And cg._reefLevel < 0 Then
                msgT &= "<Mainsail Only>"
            Else
                msgT &= "OBA Sail Name: " & IIf(cg._sailName = "", "<Mainsail Only>", cg._sailName) & ", Mainsail Reef: " & IIf(cg._reefLevel < 0, "<Not Used>", cg._reefLevel)
            End If
            msgT &= ", Wind Table Speed row: " & cg._windAngle
            msgT &= ", Wind Table Angle row: " & cg._windSpeed
        Next

        msgT &= vbNewLine
        AppState.ErrorHandler.Message("List WindTable differentials" & msgT, clErrorHandling.MessageTypeEnum.MSG_STANDARD)
        ShowMessage(msgT)
    End Sub

    Private Sub CheckedChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        If mbResetting Then Exit Sub ' otherwise you crash because of non-existent mlst
        If sender Is chkBravoMainsailEnabled Then
            ' Change mainsail
            mlst(0).EnableFields()
        Else
            ' Change fore-sails
            For index As Integer = 1 To c_iNumSails
                mlst(index).EnableFields()
            Next
        End If

        ' Clear the sender error icon
        epErrorProvider.SetError(CType(sender, CheckBox), "")
    End Sub

End Class
