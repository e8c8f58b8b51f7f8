Public Class MainForm2

    Private moParent As New StatusReporter
    Private mbCancel As Boolean = True

    Private mlHash As New Hashtable
    Private msTmpFile1 As String
    Private mbBusy As Boolean


    '============================================================
    ' Function: New
    '       New form
    '============================================================
    Public Sub New(ByVal poParent As StatusReporter,
                   ByVal psTmpFile1 As String)

        MyBase.New()
        InitializeComponent()

        ' Replaces the reporter created at declaration with the caller's, so status goes to the
        ' shared one.
        moParent = poParent
        msTmpFile1 = psTmpFile1

        ' Handlers attach only after InitializeComponent, since the controls are Nothing before it
        ' runs.
        AddHandler MyBase.Load, AddressOf MainForm2_Load
        AddHandler MyBase.Closing, AddressOf MainForm2_Closing
        AddHandler btnProcess.Click, AddressOf btnProcess_Click
        AddHandler btnBrowse.Click, AddressOf btnBrowse_Click

    End Sub

    Public Event Processed As ProcessHandler

    Public Delegate Sub ProcessHandler()

End Class
