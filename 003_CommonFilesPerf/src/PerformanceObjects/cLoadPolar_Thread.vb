' Loads a polar file on a background thread into d.PerfPolar, then initializes it and reports the
' outcome through the Done event. StartThread runs LoadPolar on a new thread. LoadPolar replaces
' d.PerfPolar and reads the file in the format chosen at construction, then initializes the polar.
' Read progress is forwarded to eh from the loader thread. Done(True) is raised on failure and
' Done(False) on success; StopThread raises Done(True) itself before aborting, and the aborted
' loader then exits without raising it again.
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CommonFilesPerf.PerformanceObjects

Namespace PerformanceObjects
Public Class cLoadPolar_Thread

    Public th As System.Threading.Thread
    Private d As clData
    Private eh As CommonFilesUtil.clErrorHandling
    Private dt0 As Date
    ''' <summary>
    ''' Raised from LoadPolar on the loader thread, or from StopThread on the caller's thread.
    ''' </summary>
    Public Event Done(bWithErrors As Boolean)
    Public bInterupt As Boolean
    Private PolarFile As String
    Private iPolarFileType As PolarFileFormatEnum

    Public Sub New(ByVal PolarFilePath_ As String, ByVal PolarFileType_ As PolarFileFormatEnum, ByVal d_in As clData, ByVal eh_in As CommonFilesUtil.clErrorHandling)
        d = d_in
        iPolarFileType = PolarFileType_
        eh = eh_in
        PolarFile = PolarFilePath_
        bInterupt = False
    End Sub

    Public Sub StartThread()
        ' Only one load may run at a time per instance; a finished or never-started thread is
        ' replaced by a new one.
        If Not th Is Nothing Then
            If th.IsAlive Then
                eh.Message("Cannot start 2 threads of the same type simultaneously", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Notification_ReloadingPerformancePolar)
                Return
            End If
        End If
        th = New System.Threading.Thread(AddressOf LoadPolar)

        th.Start()
    End Sub

    Public Sub StopThread()
        Try
            ' Done(True) is raised before Abort because LoadPolar catches ThreadAbortException and
            ' exits without raising Done itself.
            If th.IsAlive Then
                RaiseEvent Done(True)
                eh.Message("Load Performance Polar: Thread Aborted", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Notification_LoadingPDF)
                th.Abort()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub LoadPolar()
        Dim Err As String = ""
        Dim bWarnings As Boolean

        Try
            ' A fresh polar object replaces d.PerfPolar before reading, so the previous polar is
            ' gone from there even if this load fails.
            d.PerfPolar = New CommonFilesUtil.JalneRel.clPolar(CommonFilesUtil.JalneRel.InterpolationTypeEnum.Linear)

            ' Detaching first keeps Progress attached only once to this polar; RemoveHandler on a
            ' handler that is not attached does nothing.
            Try
                RemoveHandler d.PerfPolar.Progress, AddressOf Progress
            Catch ex As Exception

            End Try
            AddHandler d.PerfPolar.Progress, AddressOf Progress

            Dim UpDn As String = ""
            Select Case iPolarFileType
                Case PolarFileFormatEnum.GB3
                    Dim bRet As Boolean = d.PerfPolar.ReadFileSailingPerformance(PolarFile, UpDn, Err)
                    If Not bRet Then Throw New Exception(Err)
                    ' bWarnings is True when either iUp or iDn is not -1 after reading; it is
                    ' passed to Initialize below.
                    bWarnings = Not (d.PerfPolar.iUp = -1 And d.PerfPolar.iDn = -1)
                    ' For this format and the next, any text the reader puts in UpDn fails the
                    ' load, unlike the OCS case.
                    If UpDn <> "" Then
                        Throw New Exception(UpDn)
                    End If

                Case PolarFileFormatEnum.DECKMAN
                    If Not d.PerfPolar.ReadFileDeckman(PolarFile, UpDn, Err) Then Throw New Exception(Err)
                    bWarnings = Not (d.PerfPolar.iUp = -1 And d.PerfPolar.iDn = -1)
                    If UpDn <> "" Then
                        Throw New Exception(UpDn)
                    End If
                Case PolarFileFormatEnum.OCS
                    Dim bRet As Boolean = d.PerfPolar.ReadFileExpedition(PolarFile, UpDn, Err)
                    If Not bRet Then Throw New Exception(Err)
                    bWarnings = Not (d.PerfPolar.iUp = -1 And d.PerfPolar.iDn = -1)
                Case PolarFileFormatEnum.ADRENA
                    Dim b As Boolean = d.PerfPolar.ReadFileAdrena(PolarFile, Err)
                    If Not b Then Throw New Exception(Err)
                    bWarnings = False
                Case Else
                    Throw New Exception("Invalid Polar File Type")
            End Select

        Catch ex As System.Threading.ThreadAbortException
            ' Abort path: StopThread has already raised Done(True), so no second Done is raised
            ' here.
            Exit Sub
        Catch ex As Exception
            eh.Message("Error reading polar file. " & ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Notification_ReloadingPerformancePolar)
            RaiseEvent Done(True)
            Exit Sub
        End Try
        Err = ""

        eh.Message("Polar read OK, initializing...", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Detail)
        ' The third argument is the last TWS entry plus 5, e.g. a table whose last entry is 30
        ' passes 35.
        If Not d.PerfPolar.Initialize(bWarnings, True, d.PerfPolar.TWS(UBound(d.PerfPolar.TWS)) + 5, False, Err) Then
            eh.Message("Error initializing polar. " & Err, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Notification_ReloadingPerformancePolar)
            RaiseEvent Done(True)
            Exit Sub
        Else
            eh.Message("Polar loading Done", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Notification_ReloadingPerformancePolar)
            RaiseEvent Done(False)
        End If
    End Sub

    ''' <summary>
    ''' Forwards each progress event from the polar reader; it runs on the loader thread.
    ''' </summary>
    Private Sub Progress(ByVal ProgressPercent As Integer, ByVal LineNum As Integer)
        eh.SetProgressBarValue(ProgressPercent, LineNum)
        eh.Message("Reading Polar File. Progress = " & ProgressPercent & "%", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Notification_CurrentOnly)
    End Sub

    ''' <summary>
    ''' Returns the next non-empty line from an open file number, skipping blank lines, or an empty
    ''' string once EOF is reached.
    ''' </summary>
    Public Function ReadLine(ByVal FileNum As Integer) As String
        ReadLine = ""
        Do While ReadLine = "" And Not EOF(FileNum)
            ReadLine = LineInput(FileNum)
        Loop
    End Function
End Class
End Namespace
