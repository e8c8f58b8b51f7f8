Imports OnboardAssistant
Namespace Global.AppCore
Friend Module AppState

    ''' <summary>
    ''' These values are passed straight to SetProcessDpiAwareness and must keep the native
    ''' numbering.
    ''' </summary>
    Public Enum DpiAwareness As Integer
        Unaware = 0
        SystemAware = 1
        PerMonitorAware = 2
    End Enum

#Region "Public for Error Handling "
    Public ErrorHandler As New CommonFilesUtil.clErrorHandling
    ''' <summary>
    ''' Each alias names a library enum member. Callers use only the alias, so changing a mapping
    ''' changes the category for every caller.
    ''' </summary>
    Public Const MessageTypeWarning As CommonFilesUtil.clErrorHandling.MessageTypeEnum = CommonFilesUtil.clErrorHandling.MessageTypeEnum.Key_ComPort_Error
    Public Const MessageTypeNotice As CommonFilesUtil.clErrorHandling.MessageTypeEnum = CommonFilesUtil.clErrorHandling.MessageTypeEnum.Key_TimeOut_Warning
    Public Const MessageTypeError As CommonFilesUtil.clErrorHandling.MessageTypeEnum = CommonFilesUtil.clErrorHandling.MessageTypeEnum.Key_Param_Error
    Public Const MessageTypeDetail As CommonFilesUtil.clErrorHandling.MessageTypeEnum = CommonFilesUtil.clErrorHandling.MessageTypeEnum.Key_TimeOut_Error
    Public Const MessageTypeVerbose As CommonFilesUtil.clErrorHandling.MessageTypeEnum = CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorMessage
    Public Const MessageTypeAdvisory As CommonFilesUtil.clErrorHandling.MessageTypeEnum = CommonFilesUtil.clErrorHandling.MessageTypeEnum.Key_BadData_Error
#End Region
#Region "Public variables for Performance reconstructiuon"
    Public WithEvents Data As CommonFilesPerf.PerformanceObjects.clData

    Public ManualEntryPerfVars As New List(Of String)
    Public ConfigFilePath As String
    Public TestPhaseSubjects As String()
#End Region
#Region "Public Variables for Altimeter (Depth) Monitor"
    Public StatusText As String = ""
    Public DetailText As String = ""
#End Region
#Region "Public variable for Expedition Listener"
    Public IsStarted As Boolean = False
    Public StartTime As Date = CDate("1/1/2012")
#End Region
#Region "Public variable for Sail Vision Listener"
    Public SailVisionCount As Integer = 0
#End Region
#Region "Public Variables for Sails Up Monitor"
    Public WithEvents frmMain As OnboardAssistant.frmMain
    Public SailsUpQuickAccessList As New List(Of OnboardAssistant.modModels.clSailsUpQuickAccess)
#End Region
#Region "Public Variables and Properties for Start UP Options"
    Public WithEvents frmUDP_SV As OnboardAssistant.frmUDPtoSailVision
    Public WithEvents frmUDP_VSP As OnboardAssistant.frmUDPtoVSpars
    Public WithEvents frmUDP_ADRN As OnboardAssistant.frmUDPtoAdrena
    Public WithEvents frmUDP_BRAVO As OnboardAssistant.frmUDPtoBravo
    Public WithEvents frmUDP_EXP As OnboardAssistant.frmUDPtoExpedition
    Public WithEvents frmTCP_WTP As OnboardAssistant.frmTCPtoWTP
    Public WithEvents frmUDP_iDataNet As OnboardAssistant.frmUDPtoIDataNet
    Public WithEvents frmUDP_SailsUp As OnboardAssistant.frmSailsUpFromUDP
    Public WithEvents frmAis As OnboardAssistant.frmAIS_Sat
    Private SailVisionAvailable As Boolean = False

    Public SailVisionEnabled As Boolean = False 'true if SailVision is wanted
    ''' <summary>
    ''' True only when SailVision is wanted, its form exists and that form reports it has
    ''' SailVision.
    ''' </summary>
    Public ReadOnly Property IsSailVisionReady As Boolean
        Get
            '*    this tells you if the form for SV exists or not.
            If Not SailVisionEnabled Then Return False
            If IsNothing(frmUDP_SV) Then Return False
            Return frmUDP_SV.HasSailVision
        End Get
    End Property

    ''' <summary>
    ''' Ready means wanted and the form exists; whether the stream runs is left to IsVSparsOn.
    ''' </summary>
    Public ReadOnly Property IsVSparsReady As Boolean
        Get
            If Not VSparsEnabled Then Return False
            If IsNothing(frmUDP_VSP) Then Return False
            Return True
        End Get
    End Property

    Public ReadOnly Property IsVSparsOn As Boolean
        Get
            If Not IsVSparsReady Then Return False
            Return frmUDP_VSP.VSparsOn
        End Get
    End Property

    ''' <summary>
    ''' This does not consult IDataNetEnabled; only the existence of the form and its own flag
    ''' count.
    ''' </summary>
    Public ReadOnly Property IsiDataNetOn As Boolean
        Get
            If IsNothing(frmUDP_iDataNet) Then Return False
            Return frmUDP_iDataNet.iDataNetOn
        End Get
    End Property

    Public ReadOnly Property IsAdrenaOn As Boolean
        Get
            If Not AdrenaEnabled Then Return False
            If IsNothing(frmUDP_ADRN) Then Return False
            Return frmUDP_ADRN.AdrenaOn
        End Get
    End Property

    ''' <summary>
    ''' There is no enabled flag here either; the form's existence alone gates the check.
    ''' </summary>
    Public ReadOnly Property IsBravoOn As Boolean
        Get
            If IsNothing(frmUDP_BRAVO) Then Return False
            Return frmUDP_BRAVO.BravoOn
        End Get
    End Property

    Public ReadOnly Property IsExpeditionOn As Boolean
        Get
            If Not ExpeditionEnabled Then Return False
            If IsNothing(frmUDP_EXP) Then Return False
            Return frmUDP_EXP.ExpeditionOn
        End Get
    End Property

    Public ReadOnly Property IsSailsUpOn As Boolean
        Get
            If Not SailsUpEnabled Then Return False
            If IsNothing(frmUDP_SailsUp) Then Return False
            Return frmUDP_SailsUp.SailsUpFromUDPOn
        End Get
    End Property

    ''' <summary>
    ''' Adrena, SailsUp, Expedition and AIS start enabled. VSpars, iDataNet and TCP WTP start
    ''' disabled, so IsVSparsReady is False until VSparsEnabled is set.
    ''' </summary>
    Public AdrenaEnabled As Boolean = True 'true if Adrena is wanted
    Public SailsUpEnabled As Boolean = True 'true if SailsUp is wanted
    Public ExpeditionEnabled As Boolean = True 'true if Expedition is wanted
    Public AisEnabled As Boolean = True
    Public VSparsEnabled As Boolean = False 'true if VSpars is wanted
    Public IDataNetEnabled As Boolean = False
    Public TcpWtpEnabled As Boolean = False

#End Region
#Region "Public Variables for Bravo UDP Data Forwarding"
    Public TechnicalProblemTypes As String() = {"Date", "Time", "Lat", "Lng", "Speed"}
#End Region

#Region "Setting DPI Awareness for the application"
    ''' <summary>
    ''' Returns an HRESULT, 0 on success. Awareness can be set only once per process, before windows
    ''' are created, so later calls fail. shcore.dll exists only from Windows 8.1 on.
    ''' </summary>
    Public Declare Function SetProcessDpiAwareness Lib "shcore.dll" (ByVal awareness As DpiAwareness) As Integer
#End Region
#Region "Disable/Enable Folder redirection"
    ''' <summary>
    ''' Redirection is switched per thread and affects only a 32-bit process on 64-bit Windows, so
    ''' the disable and the matching re-enable must run on the same thread.
    ''' </summary>
    Public Declare Function Wow64DisableWow64FsRedirection Lib "kernel32" (ByRef OldValue As Long) As Boolean
    Public Declare Function Wow64EnableWow64FsRedirection Lib "kernel32" (ByVal OldValue As Boolean) As Boolean
#End Region

#Region "Licence state"
    ''' <summary>
    ''' The serial of the licence dongle read at start (1..5000), and the registration number shown
    ''' in the About box; both stay 0 until a dongle answers.
    ''' </summary>
    Public GbSerial As Integer = 0
    Public gRNum As Integer = 0
    Public ReadOnly Property nBoatNum As Integer
        Get
            Return GbSerial
        End Get
    End Property
#End Region

#Region "Expedition and AIS"
    ''' <summary>
    ''' Expedition is running when it is wanted and its link form exists.
    ''' </summary>
    Public ReadOnly Property ExpRunning As Boolean
        Get
            Return ExpeditionEnabled AndAlso Not IsNothing(frmUDP_EXP)
        End Get
    End Property

    ''' <summary>
    ''' The last position report the tracker link wrote (a .rep file for Adrena).
    ''' </summary>
    Public Class clVesselReports
        Public LastReportFile As String = ""
        Public Function GetVesselReports() As String
            Return LastReportFile
        End Function
    End Class
    Public gFClsMarineTraffic As New clVesselReports

    ''' <summary>
    ''' Fetches the boats' positions through the tracker link and shows the outcome in the box.
    ''' </summary>
    Public Async Function GetVesselPositionsAndDisplayThem(ByVal frm As OnboardAssistant.frmAIS_Sat, ByVal txt As TextBox) As Task
        Dim res As OnboardAssistant.modModels.Result = Await frm.GetBoatData(False)
        If res.Success Then
            If res.Message <> "" Then gFClsMarineTraffic.LastReportFile = res.Message
            txt.AppendText("Positions: " & res.Message & vbCrLf)
        Else
            txt.AppendText("Positions failed: " & res.Message & vbCrLf)
        End If
    End Function
#End Region

#Region "Main form and messages"
    Public Logger As CommonFilesUtil.clErrorHandling = ErrorHandler

    ''' <summary>
    ''' Creates the main form, joins its links, tables and timers, starts the licence check and
    ''' shows it.
    ''' </summary>
    Public Sub ShowEVMainForm(ByVal owner As Form, ByVal bModal As Boolean)
        If IsNothing(frmMain) OrElse frmMain.IsDisposed Then
            frmMain = New OnboardAssistant.frmMain
            frmMain.InitializeMainForm()
        End If
        frmMain.tmrLicenseCheck.Start()
        If bModal Then
            frmMain.ShowDialog(owner)
        Else
            frmMain.Show(owner)
        End If
    End Sub

    ''' <summary>
    ''' Writes the events and phases of Data into the events file; with bShowMessage a note over
    ''' the form says so.
    ''' </summary>
    Public Function bWriteDataToXML(ByVal frm As Form, ByVal bShowMessage As Boolean) As Boolean
        If IsNothing(Data) OrElse String.IsNullOrEmpty(Data.EventsFilePath) Then Return False
        Dim bSaved As Boolean = Data.SaveEventsFileXML(Data.EventsFilePath)
        If Not bSaved Then
            ErrorHandler.Message("The events file could not be written: " & Data.EventsFilePath, CommonFilesUtil.clErrorHandling.MessageTypeEnum.ErrorMessage)
        ElseIf bShowMessage Then
            ShowFormMessage(frm, "Saved " & Data.EventsFilePath)
        End If
        Return bSaved
    End Function

    ''' <summary>
    ''' Logs the text and shows it over the form in frmMessage, which closes itself after 1.5 s.
    ''' </summary>
    Public Sub ShowFormMessage(ByVal frm As Form, ByVal msg As String)
        ErrorHandler.Message(msg, CommonFilesUtil.clErrorHandling.MessageTypeEnum.normal)
        Dim owner As Form = If(Not IsNothing(frm) AndAlso frm.Visible, frm, If(Not IsNothing(frmMain) AndAlso frmMain.Visible, CType(frmMain, Form), Nothing))
        If IsNothing(owner) Then Exit Sub
        Dim f As New OnboardAssistant.frmMessage
        f.lblMessage.Text = msg
        f.StartPosition = FormStartPosition.CenterParent
        f.Show(owner)
    End Sub

    ''' <summary>
    ''' Closes the Bravo link before the program ends for a missing licence dongle.
    ''' </summary>
    Public Sub Com_DisconnectCom(ByVal frm As Form, ByVal bAll As Boolean)
        Try
            If Not IsNothing(frmUDP_BRAVO) Then frmUDP_BRAVO.CloseConx()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "On-screen keyboard"
    ''' <summary>
    ''' Starts the system's on-screen keyboard for the touch screens on board; where there is
    ''' none, the failure is logged.
    ''' </summary>
    Public Sub ShowOnScreenKeyboard()
        Try
            Process.Start("osk.exe")
        Catch ex As Exception
            ErrorHandler.Message("The on-screen keyboard could not be started: " & ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.normal)
        End Try
    End Sub
#End Region

    Public LastSentMessage As String = ""
    Public LogFilePath As String = ""

End Module
End Namespace
