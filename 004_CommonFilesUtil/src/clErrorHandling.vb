' Routes status, progress and error messages from application code to the outputs the caller has
' registered: a text box, a label and tool-strip label, a progress bar and tool-strip progress
' bar, a log file, and modal message boxes. Initialize or the Set methods store the controls in
' fields. The MessageTypeEnum flags passed to Message or Clear choose which of those outputs a
' call touches. A call made off the UI thread is re-invoked on the owning control's thread through
' the delegates declared below, and that second run does the work. Progress is kept in percent
' from 0 to 100: it is set directly, computed from a value and a maximum, incremented, or cycled
' by a timer, and a separate tick-based stopwatch times code execution.
Imports System.Windows.Forms

<CLSCompliant(False)> _
Public Class clErrorHandling
    ''' <summary>
    ''' Log file path set by Initialize; with an empty path File.Exists is false in LogMessage, so
    ''' nothing is written.
    ''' </summary>
    Private mErrorLogPath As String

    ''' <summary>
    ''' Output controls. Each stays Nothing until registered, and every writer checks for Nothing
    ''' before touching it, so unregistered outputs are skipped without error.
    ''' </summary>
    Private mTextBox As TextBox = Nothing

    Private mLabel As Label = Nothing

    Private mProgressBar As ProgressBar = Nothing

    Private mToolStripLabel As ToolStripLabel = Nothing

    Private mToolStripProgressBar As ToolStripProgressBar = Nothing

    ''' <summary> Show/Hide control (label/ToolstripLabel) automatically based on message strMessageString</summary>
    Private mAutoShowHide As Boolean

    ''' <summary>
    ''' Title of every message box shown by DisplayMessage; it is also part of the header line
    ''' written when Initialize overwrites the log.
    ''' </summary>
    Private mApplicationName As String

    <CLSCompliant(False)> _
    Public Enum MessageTypeEnum
        FatalError = 1

        TextBox = 2

        Debug = 4

        ErrorLog = 8

        MsgBxInfo = 16

        MsgBxWarning = 32

        MsgBxError = 64

        Label = 128

        ProgressBar = 512

        ' The names the other parts use. Each one is a flag above or a combination of them.

        ' Shown in the message box of the form (TextBox)
        Normal = TextBox
        MSG_STANDARD = TextBox
        Information = TextBox
        Info = TextBox
        Display = TextBox
        WriteToScreen = TextBox
        ObsScreen = TextBox
        ToScreen = TextBox
        Messages_On_Screen = TextBox
        Status = TextBox
        StatusUpdate = TextBox
        UserStatus = TextBox
        Message = TextBox
        Standard = TextBox
        USER_INFO = TextBox
        emInfo = TextBox
        vgInfo2 = TextBox
        InfoKey = TextBox
        AddInfo = TextBox
        FinalAnswer = TextBox
        EndOneStep = TextBox
        Milestone = TextBox
        NewSection = TextBox
        StartAllSteps = TextBox
        KeyStep = TextBox
        EventTaskStarted = TextBox
        EventSubTaskStart = TextBox
        Success = TextBox
        Comment = TextBox
        Detail = TextBox
        Data = TextBox
        Highlight = TextBox
        Notification = TextBox
        Notification_ReloadingPerformancePolar = TextBox
        Notification_LoadingPDF = TextBox
        Notification_CurrentOnly = TextBox
        ToUser = TextBox
        Historical = TextBox
        Managers = TextBox
        RunningThreads = TextBox
        Init = TextBox
        ParameterExport = TextBox
        PerformancePolarVersion = TextBox
        CrossoverPointParam = TextBox
        NormalNoLog = TextBox
        Windows = TextBox
        RichTextBox = TextBox
        NoHeader = TextBox
        Low = TextBox
        LowImportance = TextBox
        RestrictDups = TextBox
        Executable = TextBox

        ' Status line (Label, ToolStripLabel)
        WriteStatusBar = Label
        StatusStrip = Label
        Hourglass = Label
        Thread = Label
        Progress = Label
        StatusProgress = Label
        ThreadProgress = Label
        ProgBarInfo = Label
        WorkInProgress = Label

        ' Debug output
        DebugInfo = Debug
        Trace = Debug
        TraceInfo = Debug
        Verbose = Debug
        DebugPurpose = Debug
        Debuging = Debug
        Debugging = Debug
        DevInfo = Debug
        ErreurDev = Debug
        DebugVerbose = Debug
        ExhaustivePerfModelInitialization = Debug
        Technical = Debug

        ' Debug output, logged
        DebugLog = Debug Or ErrorLog

        ' Debug output, logged and on the status line
        DebugLogAndStatusBar = Debug Or ErrorLog Or Label

        ' Error log only
        WriteToErrorLog = ErrorLog
        WriteToLog = ErrorLog
        LogFile = ErrorLog
        LogFileOnly = ErrorLog
        Log = ErrorLog
        OnlyLog = ErrorLog
        ToLog = ErrorLog
        ViaLogOnly = ErrorLog
        tmeErrorLogOnly = ErrorLog
        LOG_ONLY_ERROR = ErrorLog

        ' Warnings and errors: shown in the message box of the form and logged
        Warning = TextBox Or ErrorLog
        WarningMessage = TextBox Or ErrorLog
        mtWarning = TextBox Or ErrorLog
        USER_WARNING = TextBox Or ErrorLog
        Gen_Warning = TextBox Or ErrorLog
        Alert = TextBox Or ErrorLog
        Attention = TextBox Or ErrorLog
        Key_TimeOut_Warning = TextBox Or ErrorLog
        ErrorHandlingWarning = TextBox Or ErrorLog
        StandardAlert = TextBox Or ErrorLog
        ErrorWarning = TextBox Or ErrorLog
        WarningError = TextBox Or ErrorLog
        WarningsErrors = TextBox Or ErrorLog
        ErrorsAndWarnings = TextBox Or ErrorLog
        ErrorsOrWarning = TextBox Or ErrorLog
        emErrWarn = TextBox Or ErrorLog
        [Error] = TextBox Or ErrorLog
        Errors = TextBox Or ErrorLog
        ErrorMsg = TextBox Or ErrorLog
        ErrorMessage = TextBox Or ErrorLog
        VBError = TextBox Or ErrorLog
        ErrorLevel2 = TextBox Or ErrorLog
        ErrorLevel3 = TextBox Or ErrorLog
        tmeError = TextBox Or ErrorLog
        Error_ = TextBox Or ErrorLog
        ErrorsOnly = TextBox Or ErrorLog
        LargeErrorMessage = TextBox Or ErrorLog
        ErrorException = TextBox Or ErrorLog
        vgError = TextBox Or ErrorLog
        vgErrorContinue = TextBox Or ErrorLog
        emError = TextBox Or ErrorLog
        UserErr = TextBox Or ErrorLog
        Failure = TextBox Or ErrorLog
        FAULT = TextBox Or ErrorLog
        ErrorState = TextBox Or ErrorLog
        ErrorStateFlash = TextBox Or ErrorLog
        ErrorEncountered1 = TextBox Or ErrorLog
        ErrorEncountered2 = TextBox Or ErrorLog
        OtherError = TextBox Or ErrorLog
        Serious = TextBox Or ErrorLog
        RedX = TextBox Or ErrorLog
        Input_Error = TextBox Or ErrorLog
        ExpectedError = TextBox Or ErrorLog
        msgERR = TextBox Or ErrorLog
        MSG_ERROR = TextBox Or ErrorLog
        Key_TimeOut_Error = TextBox Or ErrorLog
        Key_Param_Error = TextBox Or ErrorLog
        Key_ComPort_Error = TextBox Or ErrorLog
        Key_BadData_Error = TextBox Or ErrorLog
        Read_Error = TextBox Or ErrorLog
        File_Error = TextBox Or ErrorLog
        ReportError = TextBox Or ErrorLog
        Problem = TextBox Or ErrorLog
        ModelCreationFailed = TextBox Or ErrorLog
        ErrorCheckSettings = TextBox Or ErrorLog
        ErrorWarningMustFixe = TextBox Or ErrorLog
        Exception = TextBox Or ErrorLog
        ExceptionTrap = TextBox Or ErrorLog
        ImproperConfigFile = TextBox Or ErrorLog
        NO_ACTION_FILE_NOTFOUND = TextBox Or ErrorLog

        ' Fatal errors: shown and logged
        Critical = FatalError Or TextBox Or ErrorLog
        CriticalError = FatalError Or TextBox Or ErrorLog
        Crash = FatalError Or TextBox Or ErrorLog
        Fatal = FatalError Or TextBox Or ErrorLog

        ' Message boxes
        MessageBox = MsgBxInfo
        MsgBox = MsgBxInfo
        Popup = MsgBxInfo
        PopupMessage = MsgBxInfo
        ViaBox = MsgBxInfo
        ViaBoxNoLogNoCancel = MsgBxInfo
        OKOnly = MsgBxInfo
        IconInformation = MsgBxInfo
        MSG_IMPORTANT = MsgBxInfo

        ' Message box, logged
        ViaBoxAndLogNoCancel = MsgBxInfo Or ErrorLog

        ' Warning boxes
        MsgBoxWarn = MsgBxWarning
        Exclamation = MsgBxWarning
        ExclamationMsg = MsgBxWarning
        NonLicensedCopy = MsgBxWarning

        ' Error boxes
        MsgBoxError = MsgBxError
        ErrorOKOnly = MsgBxError
        ExclamationError = MsgBxError

        ' Error box and status line
        ErrMsgBoxAndStatus = MsgBxError Or Label

        ' No output
        Nothing_ = 0
    End Enum

    ''' <summary>
    ''' Short names for the base flags, usable alone or combined, e.g. LOG Or RTB writes to both the
    ''' log and the text box; PGB and PRB are the same value.
    ''' </summary>
    Public Const LOG As MessageTypeEnum = MessageTypeEnum.ErrorLog

    Public Const RTB As MessageTypeEnum = MessageTypeEnum.TextBox

    Public Const MSB As MessageTypeEnum = MessageTypeEnum.MsgBxInfo

    Public Const MSBW As MessageTypeEnum = MessageTypeEnum.MsgBxWarning

    Public Const MSBE As MessageTypeEnum = MessageTypeEnum.MsgBxError

    Public Const DBG As MessageTypeEnum = MessageTypeEnum.Debug

    Public Const LBL As MessageTypeEnum = MessageTypeEnum.Label

    Public Const PGB As MessageTypeEnum = MessageTypeEnum.ProgressBar

    Public Const PRB As MessageTypeEnum = MessageTypeEnum.ProgressBar

    ''' <summary>
    ''' File number shared by the VB FileOpen/PrintLine/FileClose calls; Initialize and LogMessage
    ''' each close it before returning, so the number is free between calls.
    ''' </summary>
    Private Const FILE_NUMBER As Integer = 100


    Public ReadOnly Property ErrorLogPath As String
        Get
            Return mErrorLogPath
        End Get
    End Property

    Public Property AutoShowHide As Boolean
        Get

            Return mAutoShowHide
        End Get
        Set(value As Boolean)
            mAutoShowHide = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the output controls, then prepares the log. With a non-empty path the file is opened
    ''' and closed at once: Output mode when Overwrite is set, creating or emptying it, or Append
    ''' mode otherwise, creating it if missing. This gives LogMessage, which writes only to an
    ''' existing file, a target. Exceptions here are swallowed, and the controls stay assigned.
    ''' </summary>
    Public Sub Initialize(ByVal ApplicationName As String, Optional ByRef txtTextBox As TextBox = Nothing, Optional ByRef lblLabel As Label = Nothing, Optional ByRef pgbPrgB As ProgressBar = Nothing, Optional ByRef tsLabel As ToolStripLabel = Nothing, Optional ByRef tsPrgB As ToolStripProgressBar = Nothing, Optional ByVal AutoShowHide_ As Boolean = False, Optional ByVal ErrorLogFilePath As String = "", Optional ByVal Overwrite As Boolean = False)
        mLabel = lblLabel
        mProgressBar = pgbPrgB
        mToolStripLabel = tsLabel
        mToolStripProgressBar = tsPrgB
        mAutoShowHide = AutoShowHide_

        Try
            mTextBox = txtTextBox
            mApplicationName = ApplicationName
            mErrorLogPath = ErrorLogFilePath

            If mErrorLogPath <> "" Then
                FileOpen(FILE_NUMBER, ErrorLogFilePath, IIf(Overwrite, OpenMode.Output, OpenMode.Append))
                FileClose(FILE_NUMBER)
            End If

            ' Only an overwritten log gets a header line built from the current time and the
            ' application name; an appended log continues without one.
            If Overwrite Then LogMessage(Now.ToString(A.t.ex(14133)) & A.t.ex(14172) & mApplicationName)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the text box used by later Message and Clear calls; passing Nothing turns text-box
    ''' output off because each writer checks for Nothing.
    ''' </summary>
    Public Sub SetTextBox(ByRef txtTextBox As TextBox)
        Try
            mTextBox = txtTextBox
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text box contents, or an empty string when no text box is registered.
    ''' </summary>
    Public ReadOnly Property TextBoxMessages() As String
        Get
            If IsNothing(mTextBox) Then
                Return ""
            End If

            Return mTextBox.Text
        End Get
    End Property

    Public Property MessagesTextBox() As TextBox
        Get
            Return mTextBox
        End Get
        Set(value As TextBox)
            mTextBox = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the label that Label-flagged messages write to; Nothing turns that output off.
    ''' </summary>
    Public Sub SetLabelControl(ByRef lblLabel As Label)
        Try
            mLabel = lblLabel
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SetProgressBarControl(ByRef pgbPrgB As ProgressBar)
        Try
            mProgressBar = pgbPrgB
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SetToolstripLabel(ByRef tsLabel As ToolStripLabel)
        Try
            mToolStripLabel = tsLabel
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the tool-strip bar; the auto-scroll methods do nothing without one.
    ''' </summary>
    Public Sub SetToolstripProgressBar(ByRef tsPrgB As ToolStripProgressBar)
        Try
            mToolStripProgressBar = tsPrgB
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Timer behind StartAutoScrollToolstripProgressBar. It is created on the first start and then
    ''' reused, so the Tick handler is attached only once.
    ''' </summary>
    Private mAutoScrollTimer As Timer
    Private mAutoScrollValue As Integer = 0

    ''' <summary>
    ''' Animates the bars for work of unknown length, with each tick every 500 ms advancing the
    ''' value by 10. Restarting resets the count to 0. It requires a tool-strip progress bar, but
    ''' each tick also updates the plain bar through SetProgressBarValue.
    ''' </summary>
    Public Sub StartAutoScrollToolstripProgressBar()
        If IsNothing(mToolStripProgressBar) Then
            Return
        End If

        If IsNothing(mAutoScrollTimer) Then
            mAutoScrollTimer = New Timer()
            mAutoScrollTimer.Interval = 500

            AddHandler mAutoScrollTimer.Tick, AddressOf Me.AutoScrollTimer_Tick
        End If

        mAutoScrollValue = 0
        mAutoScrollTimer.Start()
    End Sub

    ''' <summary>
    ''' Stops the timer and sets both bars to 0, which hides them when AutoShowHide is on.
    ''' </summary>
    Public Sub StopAutoScrollToolstripProgressBar()
        If IsNothing(mToolStripProgressBar) Then
            Return
        End If

        If IsNothing(mAutoScrollTimer) Then
            Return
        End If

        mAutoScrollTimer.Stop()
        SetProgressBarValue(0)
    End Sub

    Private Sub AutoScrollTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' Cycles 10, 20, up to 100, then 110 wraps back to 10, so the animated bar never rests at
        ' 0, which under AutoShowHide would hide it.
        mAutoScrollValue += 10

        If mAutoScrollValue > 100 Then
            mAutoScrollValue = 10
        End If

        SetProgressBarValue(mAutoScrollValue)
    End Sub

    ''' <summary>
    ''' Appends one line to the log, opening and closing the file on every call so no handle stays
    ''' open between messages. It writes nothing when the file does not exist, and errors are
    ''' swallowed so logging never interrupts the caller.
    ''' </summary>
    Private Sub LogMessage(ByVal ErrorText As String)
        Try
            If Not System.IO.File.Exists(mErrorLogPath) Then
                Exit Sub
            End If

            FileOpen(FILE_NUMBER, mErrorLogPath, OpenMode.Append)
            PrintLine(FILE_NUMBER, ErrorText)
            FileClose(FILE_NUMBER)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the outputs chosen by messageType; the default 642 (TextBox Or Label Or ProgressBar)
    ''' clears all of them. When a chosen text box or label belongs to another thread, the call is
    ''' re-run on that control's thread through ehClearCallback with the same flags, and that second
    ''' run does the clearing.
    ''' </summary>
    Public Sub Clear(Optional ByVal messageType As MessageTypeEnum = MessageTypeEnum.TextBox Or MessageTypeEnum.Label Or MessageTypeEnum.ProgressBar)
        If ((messageType And MessageTypeEnum.TextBox) > 0) AndAlso (Not IsNothing(mTextBox)) AndAlso mTextBox.InvokeRequired Then
            Dim th As New ehClearCallback(AddressOf Clear)

            Try
                Dim i = mTextBox.Invoke(th, New Object() {messageType})
            Catch ex As Exception
            End Try
        ElseIf ((messageType And MessageTypeEnum.Label) > 0) AndAlso (Not IsNothing(mLabel)) AndAlso mLabel.InvokeRequired Then
            Dim th As New ehClearCallback(AddressOf Clear)

            Try
                mLabel.Invoke(th, New Object() {messageType})
            Catch ex As Exception
            End Try
        ElseIf ((messageType And MessageTypeEnum.ProgressBar) > 0) AndAlso ((messageType And (MessageTypeEnum.TextBox Or MessageTypeEnum.Label)) = 0) Then
            If Not IsNothing(mProgressBar) Then
                SetProgressBarControlValue(0)
            End If

            If Not IsNothing(mToolStripProgressBar) Then
                SetToolstripProgressBarValue(0)
            End If
        Else
            Try
                If (((messageType And MessageTypeEnum.TextBox) > 0) AndAlso (mTextBox IsNot Nothing)) Then
                    mTextBox.Clear()
                    mTextBox.Refresh()
                End If

                If ((messageType And MessageTypeEnum.Label) > 0) Then
                    If Not (mLabel Is Nothing) Then
                        mLabel.Text = ""
                        mLabel.Refresh()

                        ' Under AutoShowHide an emptied label is hidden; DisplayMessage shows it
                        ' again for non-empty text.
                        If mAutoShowHide Then
                            mLabel.Visible = False
                        End If
                    End If

                    If Not IsNothing(mToolStripLabel) Then
                        mToolStripLabel.Text = ""

                        If mAutoShowHide Then
                            mToolStripLabel.Visible = False
                        End If

                        ' A ToolStripLabel is not a Control and has no Refresh, so Invalidate
                        ' requests the repaint.
                        mToolStripLabel.Invalidate()
                    End If
                End If

                If ((((messageType And MessageTypeEnum.ProgressBar)) > 0) AndAlso (mProgressBar IsNot Nothing)) Then
                    SetProgressBarControlValue(0)
                End If

                If ((((messageType And MessageTypeEnum.ProgressBar)) > 0) AndAlso (mToolStripProgressBar IsNot Nothing)) Then
                    SetToolstripProgressBarValue(0)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Always displays; the overload below lets the caller suppress output with a condition instead
    ''' of wrapping the call in an If.
    ''' </summary>
    Public Sub Message(ByVal strMessageString As String, Optional ByVal messageType As MessageTypeEnum = MessageTypeEnum.TextBox)
        DisplayMessage(strMessageString, messageType, True)
    End Sub

    Public Sub Message(ByVal strMessageString As String, ByVal messageType As MessageTypeEnum, ByVal bCondition As Boolean)
        DisplayMessage(strMessageString, messageType, bCondition)
    End Sub

    ''' <summary>
    ''' Does the work for both Message overloads. A False condition returns before anything happens.
    ''' If the targeted text box or label lives on another thread, the call is re-invoked there
    ''' through ehMessageCallback and runs again from the top. Otherwise outputs are handled in this
    ''' order: log, text box, label, tool-strip label, then at most one message box.
    ''' </summary>
    Private Sub DisplayMessage(ByVal strMessageString As String, ByVal messageType As MessageTypeEnum, ByVal bCondition As Boolean)
        If Not bCondition Then Exit Sub

        If ((((messageType And MessageTypeEnum.TextBox)) > 0) AndAlso Not IsNothing(mTextBox)) AndAlso mTextBox.InvokeRequired Then
            Dim th As New ehMessageCallback(AddressOf DisplayMessage)

            Try
                mTextBox.Invoke(th, New Object() {strMessageString, messageType, bCondition})
            Catch ex As Exception
            End Try
        ElseIf ((messageType And MessageTypeEnum.Label) > 0) AndAlso (Not IsNothing(mLabel)) AndAlso mLabel.InvokeRequired Then
            Dim th As New ehMessageCallback(AddressOf DisplayMessage)

            Try
                Dim i = mLabel.Invoke(th, New Object() {strMessageString, messageType, bCondition})
            Catch ex As Exception
            End Try
        Else
            Try
                If (((messageType And MessageTypeEnum.ErrorLog)) > 0) Then
                    LogMessage(strMessageString)
                End If

                If ((((messageType And MessageTypeEnum.TextBox)) > 0) AndAlso (mTextBox IsNot Nothing)) Then
                    ' Caps the text box. Above 10000 characters, Mid(..., 5000) keeps everything
                    ' from the 5000th character on, so 10001 characters shrink to 5002 and the
                    ' oldest lines are dropped first.
                    If mTextBox.Text.Length > 10000 Then
                        mTextBox.Text = Mid(mTextBox.Text, 5000)
                    End If

                    Try
                        ' Selecting everything and scrolling first lets the next assignment
                        ' replace the whole text and leaves the caret, and so the view, at the
                        ' end.
                        mTextBox.SelectAll()
                        mTextBox.ScrollToCaret()
                    Catch ex As Exception
                    End Try

                    Try
                        ' Rebuilds the text as the old text, a separator and the new message; an
                        ' empty box gets the message alone, without a leading separator.
                        mTextBox.SelectedText = IIf(mTextBox.Text <> "", mTextBox.Text & A.t.ex(2296), "") & strMessageString
                        mTextBox.Refresh()
                    Catch ex As Exception
                    End Try
                End If

                If ((((messageType And MessageTypeEnum.Label)) > 0) And (mLabel IsNot Nothing)) Then
                    ' Under AutoShowHide, an empty message hides the label and a non-empty one
                    ' shows it.
                    If mAutoShowHide Then
                        mLabel.Visible = (strMessageString <> "")
                    End If

                    Try
                        mLabel.Text = strMessageString
                        mLabel.Refresh()
                    Catch ex As Exception
                    End Try
                End If

                If ((((messageType And MessageTypeEnum.Label)) > 0) And (mToolStripLabel IsNot Nothing)) Then
                    Try
                        mToolStripLabel.Text = strMessageString

                        If mAutoShowHide Then
                            mToolStripLabel.Visible = (strMessageString <> "")
                        End If

                        mToolStripLabel.Invalidate()
                    Catch ex As Exception
                    End Try
                End If

                ' Only the first matching box appears, checked in the order error, warning, info.
                ' For example, ErrMsgBoxAndStatus (64 Or 128) sets the label and then shows an
                ' error box. vbSystemModal keeps the box above all windows, and the call blocks
                ' until the user closes it.
                If ((messageType And MessageTypeEnum.MsgBxError) > 0) Then
                    MsgBox(strMessageString, vbSystemModal + vbCritical, mApplicationName)
                ElseIf ((messageType And MessageTypeEnum.MsgBxWarning) > 0) Then
                    Dim m = MsgBox(strMessageString, vbSystemModal + vbQuestion + vbCritical, mApplicationName)
                ElseIf ((messageType And MessageTypeEnum.MsgBxInfo) > 0) Then
                    Dim m = MsgBox(strMessageString, vbSystemModal + vbInformation, mApplicationName)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same signature as Clear, so Clear can be re-invoked on the UI thread through it.
    ''' </summary>
    Public Delegate Sub ehClearCallback(messageType As MessageTypeEnum)

    ''' <summary>
    ''' Same signature as DisplayMessage, which uses it to re-invoke itself on the UI thread.
    ''' </summary>
    Public Delegate Sub ehMessageCallback(strMessageString As String, messageType As MessageTypeEnum, bCondition As Boolean)

    Public Delegate Sub ehProgressBarCallback(val As Integer)

    ''' <summary>
    ''' Clamps the value to 0..100 and then sets both bars, e.g. 130 becomes 100 and -5 becomes 0.
    ''' </summary>
    Public Sub SetProgressBarValue(Optional ByVal pctg As Integer = 0)
        If (pctg < 0) Then pctg = 0
        If (pctg > 100) Then pctg = 100

        SetProgressBarControlValue(pctg)

        SetToolstripProgressBarValue(pctg)
    End Sub

    ''' <summary>
    ''' On the UI thread the value is set directly; from any other thread a lambda re-calls this
    ''' method through Invoke. A value outside the bar's Minimum..Maximum throws, the Catch absorbs
    ''' it, and the bar keeps its old value. Under AutoShowHide a value of 0 hides the bar.
    ''' </summary>
    Private Sub SetProgressBarControlValue(ByVal pctg As Integer)
        If IsNothing(mProgressBar) Then
            Return
        End If

        If mProgressBar.InvokeRequired Then
            Dim result As Object = mProgressBar.Invoke(Sub() SetProgressBarControlValue(pctg))
        Else
            Try
                mProgressBar.Value = pctg

                If mAutoShowHide Then
                    mProgressBar.Visible = (pctg <> 0)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A ToolStripItem has no Invoke, so the thread check and the marshalling go through the
    ''' ToolStrip that currently hosts it. An item not placed on a strip has no parent and is
    ''' skipped.
    ''' </summary>
    Private Sub SetToolstripProgressBarValue(ByVal pctg As Integer)
        If (IsNothing(mToolStripProgressBar) OrElse IsNothing(mToolStripProgressBar.GetCurrentParent)) Then
            Return
        End If

        Try

            If mToolStripProgressBar.GetCurrentParent.InvokeRequired Then
                Dim result As Object = mToolStripProgressBar.GetCurrentParent.Invoke(Sub() SetToolstripProgressBarValue(pctg))
            Else
                mToolStripProgressBar.Value = pctg

                If mAutoShowHide Then
                    mToolStripProgressBar.Visible = (pctg <> 0)
                End If

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Converts a value and a maximum into a percent. MaxVal = -1 resets the bars to 0, and MaxVal
    ''' = 0 gives 0 instead of dividing by zero. Otherwise the absolute ratio is scaled and capped:
    ''' 25 of 200 is 12.5, which CInt rounds to even as 12; -50 of 100 gives 50; 300 of 200 gives
    ''' 150, capped at 100.
    ''' </summary>
    Public Sub SetProgressBarValue(ByVal val As Integer, ByVal MaxVal As Integer)
        If IsNothing(mProgressBar) And IsNothing(mToolStripProgressBar) Then
            Return
        End If

        If MaxVal = -1 Then
            SetProgressBarValue(0)
            Exit Sub
        End If

        Dim j As Integer

        If (MaxVal = 0) Then
            j = 0
        Else
            j = Math.Min(CInt(100 * Math.Abs(val / MaxVal)), 100)
        End If

        SetProgressBarValue(j)
    End Sub

    ''' <summary>
    ''' Adds val to the current value, read from the plain progress bar when one is registered and
    ''' from the tool-strip bar otherwise. Going past that bar's Maximum wraps to 0, e.g. 95 + 10
    ''' with Maximum 100 resets to 0. The result goes to both bars through SetProgressBarValue.
    ''' </summary>
    Public Sub IncrementProgressBarValue(ByVal val As Integer)
        If IsNothing(mProgressBar) And IsNothing(mToolStripProgressBar) Then
            Return
        End If

        If Not IsNothing(mProgressBar) Then
            If (mProgressBar.Value + val > mProgressBar.Maximum) Then
                SetProgressBarValue(0)
            Else
                SetProgressBarValue(mProgressBar.Value + val)
            End If
        End If

        ' Reached only when no plain bar is registered, so the increment is applied once.
        If IsNothing(mProgressBar) AndAlso Not IsNothing(mToolStripProgressBar) Then
            If (mToolStripProgressBar.Value + val > mToolStripProgressBar.Maximum) Then
                SetProgressBarValue(0)
            Else
                SetProgressBarValue(mToolStripProgressBar.Value + val)
            End If
        End If


    End Sub


    ''' <summary> Start code execution Stopwatch </summary>
    Public Sub StartCodeExecutionTimer()
        ' Records wall-clock ticks of 100 ns each from DateTime.Now.
        mStartTicks = System.DateTime.Now.Ticks
    End Sub

    ''' <summary>
    ''' Returns milliseconds since the last start, rounded by Math.Round's default banker's
    ''' rounding: 15000 ticks is 1.5 ms and becomes 2, and 25000 ticks is 2.5 ms and also becomes 2.
    ''' With bReset, the default, the start moves to now, so consecutive calls time consecutive
    ''' intervals; with False, every call measures from the same start.
    ''' </summary>
    Public Function GetCodeExecutionMillisec(Optional ByVal bReset As Boolean = True) As Double
        Dim executionTime As Double

        mEndTicks = System.DateTime.Now.Ticks

        executionTime = (mEndTicks - mStartTicks) / TimeSpan.TicksPerMillisecond
        executionTime = Math.Round(executionTime, 0)


        If bReset Then StartCodeExecutionTimer()
        Return executionTime
    End Function

    ''' <summary>
    ''' Tick marks shared by the two timing methods; mStartTicks stays 0 until
    ''' StartCodeExecutionTimer runs.
    ''' </summary>
    Private mStartTicks As Long

    Private mEndTicks As Long
End Class
