''' <summary>
''' A form built around a status reporter and a file path, which it stores before wiring its load,
''' closing, cleanup, browse and file-name box handlers. It keeps a hashtable of files and declares
''' a Completed event.
''' </summary>
Public Class MainForm3
    Private mReporter As StatusReporter = New StatusReporter
    Private mIsFirst As Boolean = True
    Private mFiles As Hashtable = New Hashtable

    Public Delegate Sub CompletedHandler()

    Public Event Completed As CompletedHandler
    ''' <summary>
    ''' Each entry holds a timestamp, a vector record and an index.
    ''' </summary>
    Private Class PendingFile
        Public Timestamp As DateTime

        Public Record As VectorOps.Vector2

        ''' <summary>
        ''' The index starts at -1 until it is assigned.
        ''' </summary>
        Public Index As Int32 = -1
    End Class
    Sub New(reporter As StatusReporter, fileName As String)
        Me.InitializeComponent()

        ' This replaces the reporter created by the field initializer.
        Me.mReporter = reporter
        Me.mFilePath = fileName

        ' Handlers are attached after InitializeComponent, because the controls only exist after
        ' that call.
        AddHandler Me.Load, AddressOf MainForm3_Load
        AddHandler Me.Closing, AddressOf MainForm3_Closing
        AddHandler Me.btnCleanUp.Click, AddressOf btnCleanUp_Click
        AddHandler Me.btnBrowse.Click, AddressOf btnBrowse_Click
        AddHandler Me.txtFileName.TextChanged, AddressOf txtFileName_TextChanged
        AddHandler Me.txtFileName.MouseDown, AddressOf txtFileName_MouseDown
        AddHandler Me.txtFileName.KeyDown, AddressOf txtFileName_KeyDown
    End Sub

    Dim mFilePath As String
    Dim mIsRunning As Boolean

End Class
