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

    Public PendingMessages As New List(Of String)
    Public SharedText As String
    Public StringValues As String()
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
    Public ConfigKeys As String() = {"Date", "Time", "Lat", "Lng", "Speed"}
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
    Public Declare Function Wow64EnableWow64FsRedirection Lib "kernel32" (ByRef OldValue As Long) As Boolean
#End Region

    Public LastSentMessage As String = ""
    Public LastSentStatus As String = ""

End Module
End Namespace
