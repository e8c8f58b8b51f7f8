Imports System.IO
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' The start of the program: the settings folder, the error log, then the start form with the
''' data and error handler it works with. Once it is done it has opened the main window, which
''' then runs the program.
''' </summary>
Module modMain

    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Try
            AppState.SetProcessDpiAwareness(AppState.DpiAwareness.SystemAware)
        Catch ex As Exception
            ' shcore.dll exists only on Windows 8.1 and later.
        End Try

        Dim strFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), gsCompany, gsFolderName_OnboardAssist)
        Directory.CreateDirectory(strFolder)
        AppState.LastSentMessage = strFolder & Path.DirectorySeparatorChar
        AppState.LogFilePath = AppState.LastSentMessage & "OnboardAssistant.log"

        Dim frm As New frmStartup
        AppState.ErrorHandler.Initialize("Onboard Assistant", frm.txtMessage, ErrorLogFilePath:=AppState.LogFilePath)
        frm.Data = New clData(AppState.ErrorHandler)
        frm.ErrorHandler = AppState.ErrorHandler
        frm.eh = AppState.ErrorHandler

        If frm.ShowDialog() = DialogResult.OK AndAlso Not IsNothing(AppState.frmMain) Then
            Application.Run(AppState.frmMain)
        End If
    End Sub

End Module
