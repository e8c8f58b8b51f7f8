''' <summary>
''' A form that receives a status reporter and a log-file path when it is built, and in its
''' constructor attaches handlers to its load, closing, button and file-name text-box events. It
''' exposes a CleanedUp event that passes no arguments.
''' </summary>
Public Class CleanupForm

    Private moReporter As New StatusReporter
    Private mbCancel As Boolean = True

    Private mlHash As New Hashtable
    Private msLogFile As String
    Private mbBusy As Boolean


    '============================================================
    ' Function: New
    '       New form
    '============================================================
    Public Sub New(ByVal poReporter As StatusReporter,
                   ByVal psLogFile As String)

        MyBase.New()
        InitializeComponent()

        ' The reporter passed in replaces the one created by the field initialiser, so this form
        ' reports through the caller's reporter.
        moReporter = poReporter
        msLogFile = psLogFile

        ' Handlers are attached after InitializeComponent because the controls they reference
        ' exist only once it has run.
        AddHandler MyBase.Load, AddressOf CleanupForm_Load
        AddHandler MyBase.Closing, AddressOf CleanupForm_Closing
        AddHandler btnCleanUp.Click, AddressOf btnCleanUp_Click
        AddHandler btnBrowse.Click, AddressOf btnBrowse_Click
        AddHandler txtFileName.TextChanged, AddressOf txtFileName_TextChanged
        AddHandler txtFileName.MouseDown, AddressOf txtFileName_MouseDown
        AddHandler txtFileName.KeyDown, AddressOf txtFileName_KeyDown

    End Sub

    Public Event CleanedUp As CleanupHandler

    Public Delegate Sub CleanupHandler()

End Class
