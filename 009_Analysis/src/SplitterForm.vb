Public Class SplitterForm

    Dim M_InputExcelFilePath As New StatusReporter

    Dim M_LogFileOpen As Boolean = True

    Dim M_AllTransactions As Hashtable = New Hashtable
    Dim M_Public_File_Name As String

    Dim m_frWaiting As Boolean

    Dim m_frmWaiting As SplitJob

    Public Delegate Sub ProgressCallback()

    Public Event ProgressChanged As ProgressCallback

    Public Sub New(ByVal Incoming_Object As StatusReporter, ByVal Incoming_File As String)
        InitializeComponent()

        ' Replaces the reporter created at field initialization with the caller's.
        M_InputExcelFilePath = Incoming_Object
        M_Public_File_Name = Incoming_File

        ' Handlers are attached here, after InitializeComponent has created the controls. Moving
        ' these lines above it would make AddHandler throw, since the control fields are still
        ' Nothing.
        AddHandler Me.Load, AddressOf SplitterForm_Load
        AddHandler Me.Closing, AddressOf SplitterForm_Closing
        AddHandler mnuViewApplicationLog.Click, AddressOf mnuViewApplicationLog_Click
        AddHandler mnuClose.Click, AddressOf mnuClose_Click
        AddHandler mnuReadMe.Click, AddressOf mnuReadMe_Click
        AddHandler btnStopThread.Click, AddressOf btnStopThread_Click
        AddHandler txtMessage.DoubleClick, AddressOf txtMessage_DoubleClick
        AddHandler btnSplit.Click, AddressOf btnSplit_Click
        AddHandler btnBrowse.Click, AddressOf btnBrowse_Click
        AddHandler btnM_OpenOutputFolder.Click, AddressOf btnM_OpenOutputFolder_Click
    End Sub

End Class
