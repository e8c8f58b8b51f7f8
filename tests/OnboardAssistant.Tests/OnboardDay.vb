Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports OnboardAssistant

''' <summary>
''' A sailing day behind the licence check: the data and folders the start form hands on, and the
''' main form built and joined as AppState.ShowEVMainForm does (its licence timer is not started).
''' </summary>
Friend Class OnboardDay
    Implements IDisposable

    Public ReadOnly Folder As String
    Public ReadOnly Main As frmMain

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "oba_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        AppState.LastSentMessage = Folder & Path.DirectorySeparatorChar
        AppState.LogFilePath = Path.Combine(Folder, "OnboardAssistant.log")
        AppState.ErrorHandler.Initialize("Onboard Assistant", ErrorLogFilePath:=AppState.LogFilePath)
        Dim data As New clData(AppState.ErrorHandler)
        data.BoatDay.BoatName = "Alpha"
        data.BoatDay.dtDate = Today
        ' The start reads the performance variables from the configuration file; this day has none.
        data.dcPerfVars = New Dictionary(Of String, clPerfVariable)
        data.EventsFilePath = Path.Combine(Folder, "Alpha_" & Today.ToString("yyyy-MM-dd") & "_0.xml")
        AppState.Data = data
        Main = New frmMain
        Main.InitializeMainForm()
    End Sub

    ''' <summary>
    ''' Runs the UI's messages until the condition holds or the time is up.
    ''' </summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), ByVal milliseconds As Integer) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In {CType(AppState.frmUDP_ADRN, Form), AppState.frmUDP_EXP, AppState.frmUDP_SailsUp, AppState.frmTCP_WTP, AppState.frmUDP_BRAVO}
            If IsNothing(f) Then Continue For
            Try
                f.GetType().GetField("Locked").SetValue(f, False)
                f.Dispose()
            Catch ex As Exception
            End Try
        Next
        AppState.frmUDP_ADRN = Nothing : AppState.frmUDP_EXP = Nothing : AppState.frmUDP_SailsUp = Nothing
        AppState.frmTCP_WTP = Nothing : AppState.frmUDP_BRAVO = Nothing : AppState.frmMain = Nothing
        Main.Dispose()
        Try
            Directory.Delete(Folder, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
