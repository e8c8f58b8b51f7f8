''' <summary>
''' Keeps references to status widgets and status state. The shown members expose the last message,
''' a running flag and the message text box, whose current text MessageText reads. The delegate
''' types give callbacks a shape for messages with a MessageKind and a condition flag, for progress
''' values, and for a bare kind.
''' </summary>
Public Class StatusReporter
    Public Delegate Sub MessageHandler(ByVal strMessageString As String, ByVal messageType As MessageKind, ByVal bCondition As Boolean)
    Public Delegate Sub ProgressHandler(ByVal val As Integer)
    Public Delegate Sub MessageKindHandler(ByVal messageType As MessageKind)
    Private lastMessage As String
    Private messageTextBox As TextBox = Nothing
    Private statusLabel As Label = Nothing
    Private statusProgressBar As ProgressBar = Nothing
    Private stripStatusLabel As ToolStripLabel = Nothing
    Private stripProgressBar As ToolStripProgressBar = Nothing
    Private isRunning As Boolean
    Private statusText As String
    Private refreshTimer As Timer
    Private clearTimer As Timer
    Private pendingUpdate As Boolean = False
    Private lastText As String
    Private showIcon As Boolean
    Private statusIcon As System.Drawing.Icon
    Private startTicks As Long
    Private lastTicks As Long

    ''' <summary>
    ''' These constants alias MessageKind members, so callers can write StatusReporter.ErrorFlag
    ''' instead of the nested enum path.
    ''' </summary>
    Public Const SuccessFlag As MessageKind = MessageKind.Success
    Public Const WarningFlag As MessageKind = MessageKind.Warning
    Public Const DebugFlag As MessageKind = MessageKind.Debug
    Public Const VerboseFlag As MessageKind = MessageKind.Verbose
    Public Const TraceFlag As MessageKind = MessageKind.Trace
    Public Const ErrorFlag As MessageKind = MessageKind.Error
    Public Const ProgressFlag As MessageKind = MessageKind.Progress
    Public Const CompleteFlag As MessageKind = MessageKind.Complete
    Public Const CancelFlag As MessageKind = MessageKind.Cancel
    Private Const RefreshInterval As Integer = 100

    Public ReadOnly Property Message As String
        Get
            Return Me.lastMessage
        End Get
    End Property


    Public Property Running As Boolean
        Get
            Return Me.isRunning
        End Get
        Set(ByVal value As Boolean)
            Me.isRunning = value
        End Set
    End Property


    Public ReadOnly Property MessageText As String
        Get
            ' With no text box assigned, MessageText is an empty string rather than Nothing.
            If (IsNothing(Me.messageTextBox)) Then
                Return ""
            End If
            Return Me.messageTextBox.Text
        End Get
    End Property


    Public Property MessageBox As TextBox
        Get
            Return Me.messageTextBox
        End Get
        Set(ByVal value As TextBox)
            Me.messageTextBox = value
        End Set
    End Property


    Public WriteOnly Property Quiet As Boolean
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Each member is a distinct power of two, so kinds combined with Or can still be tested one by
    ''' one with And. For example, Warning Or Error is 6, and 6 And 4 is nonzero.
    ''' </summary>
    Public Enum MessageKind As Integer
        Information = 1
        Warning = 2
        [Error] = 4
        Success = 8
        Debug = 16
        Verbose = 32
        Trace = 64
        Progress = 128
        Complete = 256
        Cancel = 512
    End Enum

End Class
