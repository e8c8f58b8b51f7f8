Public Class ExtractorForm
    Private reporter As New StatusReporter
    Private canClose As Boolean = True
    Private fileTable As New Hashtable
    Private logPath As String
    Private isRunning As Boolean
    Private worker As ExtractionWorker

    Public Sub New(ByVal parentReporter As StatusReporter, ByVal path As String)
        MyBase.New()

        InitializeComponent()

        ' Replaces the reporter created at declaration, so messages go to the caller's reporter.
        Me.reporter = parentReporter
        Me.logPath = path

        ' Handlers are attached here rather than with Handles clauses; adding a Handles clause to
        ' any of these methods would make it run twice per event.
        AddHandler Me.Load, AddressOf ExtractorForm_Load
        AddHandler Me.Closing, AddressOf ExtractorForm_Closing
        AddHandler mnuViewApplicationLog.Click, AddressOf mnuViewApplicationLog_Click
        AddHandler mnuClose.Click, AddressOf mnuClose_Click
        AddHandler mnuReadMe.Click, AddressOf mnuReadMe_Click
        AddHandler btnStopThread.Click, AddressOf btnStopThread_Click
        AddHandler txtMessage.DoubleClick, AddressOf txtMessage_DoubleClick
        AddHandler btnExtract.Click, AddressOf btnExtract_Click
        AddHandler btnBrowse.Click, AddressOf btnBrowse_Click
        AddHandler chkIncludeHeader.CheckedChanged, AddressOf chkIncludeHeader_CheckedChanged
    End Sub


    Public Event Completed As CompletedHandler

    Public Delegate Sub CompletedHandler()


End Class
