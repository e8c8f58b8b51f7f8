Imports System.Threading
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Start-up of the main form, run once after it is built and before it is shown: reads the
    ''' saved option values, prepares the event forms and the events and phases tables, creates
    ''' the links that are wanted and joins their events, and starts the status timer.
    ''' </summary>
    Friend Sub InitializeMainForm()
        ' ApplyCulture (the Load handler) sets the culture of this thread.
        _uiThread = Thread.CurrentThread
        ' The main form and the message box are registered first, so any error reported later in
        ' start-up, such as a failed favourites parse, already reaches txtMessage.
        AppState.frmMain = Me
        AppState.ErrorHandler.SetTextBox(txtMessage)

        ' This one path is passed to the option read below, to the backup form and to every link
        ' form's InitializeForm.
        Dim strConfigFile As String = AppState.LastSentMessage & gstrOBA_FormControlsConfig_FileName
        ' Each control is registered under its own Name, and the whole collection goes to the XML
        ' read below, so a control missing from this list is not filled from the saved file.
        _formControlValues.Add(txtSailsUpFavourites.Name, txtSailsUpFavourites)
        _formControlValues.Add(chkAlwaysShowPerf.Name, chkAlwaysShowPerf)
        _formControlValues.Add(chkAlwaysShowCalib.Name, chkAlwaysShowCalib)
        _formControlValues.Add(chkKetchReefNumbering.Name, chkKetchReefNumbering)
        _formControlValues.Add(chkEventButtonsLabelVisible.Name, chkEventButtonsLabelVisible)
        _formControlValues.Add(chkStartNewEventFileOnDateChange.Name, chkStartNewEventFileOnDateChange)
        _formControlValues.Add(txtAutoTerminatePhaseMinutes.Name, txtAutoTerminatePhaseMinutes)
        _formControlValues.Add(txtExportEventsDir.Name, txtExportEventsDir)
        _formControlValues.Add(chkAutoRunAis.Name, chkAutoRunAis)
        ' With no config file, every registered control keeps its designer value and start-up goes
        ' on.
        If IO.File.Exists(strConfigFile) Then CommonFilesUtil.modUtilities.ReadFormControlsFromXML(strConfigFile, _formControlValues, gstrSTARTUP, "")
        ' Parsing must follow the option read, because the favourites text only holds saved JSON
        ' after it. Empty text leaves SailsUpQuickAccessList as it was.
        If txtSailsUpFavourites.Text <> "" Then
            Try
                ' Bad JSON raises an exception that is only reported. The list is left unchanged
                ' and start-up continues.
                AppState.SailsUpQuickAccessList = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of modModels.clSailsUpQuickAccess))(txtSailsUpFavourites.Text)
            Catch ex As Exception
                AppState.ErrorHandler.Message("The sails-up favourites could not be read: " & ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorMessage)
            End Try
        End If

        ' Event forms and tables
        frmManEntryEv.Initialize(AppState.Data.dcPerfVars)
        frmEvTable = New frmEventsTable
        frmEvTable.Initialize(AppState.ErrorHandler)
        frmPhTable = New frmPhasesTable
        frmPhTable.Initialize(AppState.ErrorHandler)
        frmFileBckup.InitializeForm(strConfigFile)
        ' These handlers are attached once, here; attaching them again elsewhere would make each
        ' phase event run its handler twice.
        AddHandler PhaseForm.NewPhase, AddressOf AddPhase
        AddHandler PhaseForm.ModifyPhase, AddressOf ReplacePhase
        AddHandler PhaseForm.PhasesSubjectsChanged, AddressOf SaveTestPhaseSubjects
        AddHandler PhaseForm.RequestSailsUpEvent, AddressOf OnSailsUpClick

        ' Links
        If AppState.SailVisionEnabled Then
            ' Each link form exists only when its feature is enabled. The menu handlers test these
            ' AppState fields for Nothing before showing a form.
            AppState.frmUDP_SV = New frmUDPtoSailVision
            AppState.frmUDP_SV.InitializeForm(strConfigFile)
        End If
        If AppState.AdrenaEnabled Then
            AppState.frmUDP_ADRN = New frmUDPtoAdrena
            AppState.frmUDP_ADRN.InitializeForm(strConfigFile)
        End If
        If AppState.ExpeditionEnabled Then
            AppState.frmUDP_EXP = New frmUDPtoExpedition
            AppState.frmUDP_EXP.InitializeForm(strConfigFile)
        End If
        If AppState.IDataNetEnabled Then
            AppState.frmUDP_iDataNet = New frmUDPtoIDataNet
            AppState.frmUDP_iDataNet.InitializeForm(strConfigFile)
            ' 3000 ms, so the iDataNet timer ticks every 3 seconds, and only when that link is
            ' enabled.
            tmriDataNet.Interval = 3000
            tmriDataNet.Start()
        End If
        If AppState.SailsUpEnabled Then
            AppState.frmUDP_SailsUp = New frmSailsUpFromUDP
            AppState.frmUDP_SailsUp.InitializeForm(strConfigFile)
            ' Sails-up events from UDP go through RecordEventDetailed, the same handler the Bravo
            ' form's NewSailsUpEvent is joined to.
            AddHandler AppState.frmUDP_SailsUp.NewSailsUpEvent, AddressOf RecordEventDetailed
            AddHandler AppState.frmUDP_SailsUp.evBringMainToFront, AddressOf evBringMainToFront
            Dim strError As String = ""
            ' AndAlso means ResetUDP runs only when AutoStart is set. A False result is reported
            ' with the text left in strError, and start-up continues.
            If AppState.frmUDP_SailsUp.AutoStart AndAlso Not AppState.frmUDP_SailsUp.ResetUDP(strError) Then
                AppState.ErrorHandler.Message("Sails up from UDP did not start: " & strError, CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorMessage)
            End If
        End If
        If AppState.VSparsEnabled Then
            AppState.frmUDP_VSP = New frmUDPtoVSpars
            AppState.frmUDP_VSP.InitializeForm(strConfigFile)
            AddHandler AppState.frmUDP_VSP.VSparsUDPStreamTurnedOn, AddressOf ApplyVSparsState
            AddHandler AppState.frmUDP_VSP.VSparsUDPStreamTurnedOff, AddressOf ResetVSpars
            AddHandler AppState.frmUDP_VSP.GoldenMoments, AddressOf SetPhotoColumns
            AddHandler AppState.frmUDP_VSP.BringMainToFront, AddressOf evBringMainToFront
        End If
        ' The wind tables of the WTP go with AisEnabled, and the tracker poll with TcpWtpEnabled,
        ' as the main form tests them.
        If AppState.AisEnabled Then
            AppState.frmTCP_WTP = New frmTCPtoWTP
            AppState.frmTCP_WTP.InitializeForm(strConfigFile)
            ' The handlers show only the table file name, or placeholder text when the file no
            ' longer exists.
            AddHandler AppState.frmTCP_WTP.WindSpeedTableFileChanged, AddressOf ShowWindSpeedTableFile
            AddHandler AppState.frmTCP_WTP.WindAngleTableFileChanged, AddressOf ShowWindAngleTableFile
            AddHandler AppState.frmTCP_WTP.WindAngleDisplayChanged, AddressOf RefreshWindAngleDisplay
        End If
        If AppState.TcpWtpEnabled Then
            ' chkAutoRunAis is read here, after the option read, so the saved auto-run choice is
            ' what the form receives.
            AppState.frmAis = New frmAIS_Sat(New List(Of modModels.PosReportBoat), "", AppState.LastSentMessage, chkAutoRunAis.Checked, 10)
        End If
        ' Runs whether or not the WTP form was created. The same layout update follows the WTP
        ' dialog and each wind angle display change.
        UpdateWindTableLayout()

        ' 1000 ms, so the status label timer ticks every second. It is started last, after every
        ' form above exists.
        tmrStatusLabel.Interval = 1000
        tmrStatusLabel.Start()
    End Sub

    ''' <summary>
    ''' The sails-up favourites as the text kept in txtSailsUpFavourites (JSON); the start reads
    ''' it back into AppState.SailsUpQuickAccessList.
    ''' </summary>
    Private Function SailsUpFavouritesToString(ByVal favourites As List(Of modModels.clSailsUpQuickAccess)) As String
        ' Nothing becomes an empty string, which start-up skips without parsing. An empty list
        ' gives "[]", which reads back as an empty list.
        If IsNothing(favourites) Then Return ""
        Return Newtonsoft.Json.JsonConvert.SerializeObject(favourites)
    End Function

End Class
