#Region " Imports "

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles
Imports Newtonsoft.Json.Linq
Imports CommonFilesUtil
Imports CommonFilesPerf.clDeSerialization
Imports CommonFilesPerf.clSailColor
Imports Embedded

#End Region ' Imports

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#If Not PERFPORTAL Then
    ''' <summary>
    ''' These handlers exist only when PERFPORTAL is not defined. An unregistered copy passes a
    ''' licence count of 0 but still passes the owner and expiry.
    ''' </summary>
    Private Sub ShowAboutBox(sender As Object, e As EventArgs) Handles mnuAbout.Click
        Dim AboutBox As New frmAboutBox
        ' NOTE: POSSIBLE BUG: IF MAKING .StartPosition USE A DEFINED VALUE! CenterScreen,CenterParent,and Manual seem to make
        '   the dlg window not appear quite right.
        AboutBox.StartPosition = FormStartPosition.CenterParent

        Dim Title As String = gc.gc_appname & IIf(boolIsDemo, gc.gc_demomsg, "")
        Dim Version As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
        Dim Copyright As String = My.Application.Info.Copyright.Replace(GC.gc_copyrightsymbol, "")
        Dim IconImage As Icon = Me.Icon
        If IsRegistered Then
            AboutBox.Initialize(Title, Copyright, Version, LicenseOwner, True, LicenseCount, LicenseExpiry, GC.gc_websitelink, IconImage)
        Else
            AboutBox.Initialize(Title, Copyright, Version, LicenseOwner, False, 0, LicenseExpiry, GC.gc_websitelink, IconImage)
        End If

        AboutBox.ShowDialog()
        AboutBox.Dispose()
    End Sub
    Private Sub ActivateLicense(sender As Object, e As EventArgs) Handles mnuHelp_EnterNewLicense.Click
        ' The prompt is seeded with the current owner, and its first argument is "V" plus the
        ' major version only, so minor and build are not part of it.
        Dim f As New CommonFilesUtil.frmLicensePrompt("V" & AppServices.vi.Info.Version.Major, 5, "", LicenseOwner, Me.Icon)
        f.StartPosition = FormStartPosition.CenterParent
        Dim r As DialogResult = f.ShowDialog
        If r = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        If f.License = "" Then
            Exit Sub
        End If

        Dim p As String = f.License
        ' Each Replace strips every occurrence of a folder name from the entered licence text. If
        ' one name contains another, the order of these calls decides what remains, so keep it.
        p = p.Replace(GC.gc_licensefoldername & "/", "")
        p = p.Replace(GC.gc_demolicensefoldername, "")
        p = p.Replace(GC.gc_licensedfoldername & "/", "")
        p = p.Replace(GC.gc_demofoldername, "")
        p = p.Replace(GC.gc_licensesubfoldername, "")
        p = p.Replace(GC.gc_licensedsubfoldername, "")
        p = p.Replace(GC.gc_licensedemosubfoldername, "")

        ' A non-empty return is an error text. It is reported, but the steps after it still run.
        Dim s As String = SaveLicenseKey(p)
        If s <> "" Then
            _errorHandler.Message(GC.gc_errorwritinglicense & s, clErrorHandling.MessageTypeEnum.ViaBox)
        End If

        StampRegistryTime()
        ' The End below ends the process at once, without normal form closing, so the new licence
        ' only takes effect on the next start. This happens even if saving the key failed.
        _errorHandler.Message(GC.gc_errorpleaserestartapp, clErrorHandling.MessageTypeEnum.ViaBoxNoLogNoCancel)

        End

    End Sub
    Private Sub CheckForUpdates(sender As Object, e As EventArgs) Handles mnuCheckForUpdates.Click
        ' Before doing anything make sure Internet is available
        If Not InternetAvailable() Then
            MsgBox(GC.gc_errorinternetnotavailable, MsgBoxStyle.Critical, GC.gc_errorinternetnotavailabletitle)
            Exit Sub
        End If

        Dim errormessage As String = ""

        Try
            Cursor = Cursors.WaitCursor
            Dim onlineversions As Dictionary(Of String, String) = GetOnlineVersions(errormessage)
            ' The cursor is restored before any dialog appears. It is reset again below and in the
            ' Catch, so it never stays busy.
            Cursor = Cursors.Default
            ' A null result, an error text or a missing version key are reported in the Else below.
            If Not IsNothing(onlineversions) AndAlso errormessage = "" AndAlso onlineversions.ContainsKey(GC.gc_varnameVERSIONongithub) = True Then
                ' By processing everything this way, makes future hardcoding of parts of the version lessened.
                Dim arr_String() As String
                ' This array holds three elements, indexes 0 to 2. For example, an online "3.1"
                ' gives 3, 1, 0.
                Dim arr_Int(2) As Integer
                ' Process the online version
                arr_String = Split(onlineversions(GC.gc_varnameVERSIONongithub), ".")
                Try
                    ' This uses implicit String to Integer conversion. A non-numeric part throws,
                    ' and the Catch reports it and leaves the method without a log clear.
                    arr_Int(0) = arr_String(0)
                    arr_Int(1) = arr_String(1)
                    If arr_String.Length >= 3 Then
                        arr_Int(2) = arr_String(2)
                    Else
                        arr_Int(2) = 0
                    End If
                Catch ex As Exception
                    _errorHandler.Message("Online version information could not be read. " & ex.Message, clErrorHandling.MessageTypeEnum.ViaBoxAndLogNoCancel)
                    Exit Sub
                End Try
                ' Then compare
                If arr_Int(0) < My.Application.Info.Version.Major _
                    Or (arr_Int(0) = My.Application.Info.Version.Major And arr_Int(1) < My.Application.Info.Version.Minor) _
                    Or (arr_Int(0) = My.Application.Info.Version.Major And arr_Int(1) = My.Application.Info.Version.Minor And arr_Int(2) <= My.Application.Info.Version.Build) Then
                    ' Online version number is LOWER THAN OR EQUAL TO the Current version number
                    ' Return a message
                    MsgBox(GC.gc_textnonewversion, MsgBoxStyle.Information)
                Else
                    ' Online version number is HIGHER than the Current version number
                    ' Return a message

                    Dim nv As New dlgNewVersion
                    nv.Initialize(GC.gc_appname, My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build,
                                  onlineversions(GC.gc_varnameVERSIONongithub), GC.gc_websitelink)
                    ' Do NOT setup a parent. Let the dlg center on the screen
                    Dim result As DialogResult = nv.ShowDialog
                    ' A form shown with ShowDialog is not disposed when it closes.
                    nv.Dispose()
                End If
            Else
                ' Nothing was returned. Something must have gone wrong.
                _errorHandler.Message(If(errormessage <> "", errormessage, "Online version information could not be read."), clErrorHandling.MessageTypeEnum.ViaBoxAndLogNoCancel)
            End If

            Cursor = Cursors.Default
            _errorHandler.Clear(clErrorHandling.MessageTypeEnum.ViaLogOnly)
        Catch ex As Exception
            Cursor = Cursors.Default
            _errorHandler.Clear(clErrorHandling.MessageTypeEnum.ViaLogOnly)
            ' Any exception in the check is reported as a missing internet connection.
            MsgBox(Gc.gc_errornointernetconnection, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub OpenReleaseNotes(sender As Object, e As EventArgs) Handles mnuHelp_WhatsNew.Click
        If Not InternetAvailable() Then
            MsgBox(gc.gc_errorinternetnotavailable, MsgBoxStyle.Critical, gc.gc_errorinternetnotavailabletitle)
            Exit Sub
        End If

        Try
            ' The release-notes URL is opened by the shell, normally in the default browser.
            Process.Start(gc.gc_urlnotesreleases)
        Catch ex As Exception
            MsgBox("Error opening web page: " & ex.Message, MsgBoxStyle.Critical, gc.gc_errorinternetnotavailabletitle)
        End Try
    End Sub
    Private Sub OpenErrorLog(sender As Object, e As EventArgs) Handles mnuHelp_ViewAppLog.Click
        Try
            ' If the log cannot be opened, the error is shown to the user.
            OpenNotepad(_errorHandler.ErrorLogPath)
        Catch ex As Exception
            MsgBox("Error opening the application log: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' This silently does nothing for an unregistered copy.
    ''' </summary>
    Private Sub ReconfigureChart(sender As Object, e As EventArgs) Handles mnuRenraNex_OpenProject.Click
        If Not IsRegistered Then
            Exit Sub
        End If

        Call ShowRenraNexWizard()
    End Sub
    Private Sub AutoConfigureRenraNex(sender As Object, e As EventArgs) Handles mnuRenraNex_AutoConfigure.Click
        If Not IsRegistered Then Exit Sub

        Call ChartControl.AutoConfigureRenraNex()

        ' Set the checkbox to remind us it's been done already
        chkNS_AutoConfiguredOnce.Checked = True
    End Sub
    Private Sub ExportToExcel(sender As Object, e As EventArgs) Handles mnuRenraNex_ProjectToExcel.Click
        ' Constraints:
        '   Registered license only

        If Not IsRegistered Then
            Exit Sub
        End If
        ' Export needs the wizard for its selected rows and project path, even though the data
        ' comes from the chart.
        If IsNothing(WizardDialog) Then
            _errorHandler.Message("Wizard reference not found.", clErrorHandling.MessageTypeEnum.ViaBoxNoLogNoCancel)
            Exit Sub
        End If

        If Not WizardDialog.HasSelectedRows Then
            _errorHandler.Message("No project rows to export for the semantic sail names in the wizard.", clErrorHandling.MessageTypeEnum.ViaBoxNoLogNoCancel)
            Exit Sub
        End If

        ' Export reads the chart, so changes not yet applied in the wizard are missing from the
        ' workbook. OK continues anyway.
        If WizardDialog.NeedsApply Then
            Dim result As MsgBoxResult = MsgBox("RenraNex wizard has changes that have not been applied to the chart." & vbCrLf &
                                                "Export routine uses chart data, not wizard data." & vbCrLf & vbCrLf &
                                                "Please do not make any chart changes prior to export, until you are done exporting.", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel)
            If result = MsgBoxResult.Cancel Then Exit Sub
        End If

        ' Set up the file selection dialog. Note that this is an EXPORT, so the file may or may not be an EXISTING file, but we must STILL give the options.
        sfdSaveFile.Title = "Export solver project to Excel..."
        sfdSaveFile.Filter = "Excel files (*.xlsx)|*.xlsx"

        ' Set an initial path to open in the dialog if possible
        If Not String.IsNullOrEmpty(LastExportPath) AndAlso File.Exists(LastExportPath) Then
            ' A renranex project excel output file has been selected already, so set the dialog to point to it
            sfdSaveFile.InitialDirectory = Path.GetDirectoryName(LastExportPath)
            ' A previous export is used only if that file still exists.
            sfdSaveFile.FileName = Path.GetFileName(LastExportPath)
        ElseIf Not String.IsNullOrEmpty(WizardDialog.AbsoluteProjectFilePath) AndAlso File.Exists(WizardDialog.AbsoluteProjectFilePath) Then
            ' Set the dialog to point to the active system-level project file at least
            sfdSaveFile.InitialDirectory = Path.GetDirectoryName(WizardDialog.AbsoluteProjectFilePath)
            ' A project file named "boat.proj" suggests "boat.xlsx" in the same folder.
            sfdSaveFile.FileName = Path.GetFileNameWithoutExtension(WizardDialog.AbsoluteProjectFilePath) & ".xlsx"
        End If

        If sfdSaveFile.ShowDialog = DialogResult.Cancel Then Exit Sub

        ' If the file already exists, delete it first, because EPPlus doesn't overwrite it when saving
        If File.Exists(sfdSaveFile.FileName) Then
            Try
                ' If the delete fails, export stops before LastExportPath changes.
                File.Delete(sfdSaveFile.FileName)
            Catch ex As Exception
                _errorHandler.Message("Error deleting existing file " & Path.GetFileName(sfdSaveFile.FileName) & "." & vbCrLf & ex.Message, clErrorHandling.MessageTypeEnum.ViaBoxNoLogNoCancel)
                Exit Sub
            End Try
        End If

        ' Keep the newest option for next time this is opened
        LastExportPath = sfdSaveFile.FileName

        Dim s_Message As String = ""
        ' LastExportPath is already updated here, so a failed export is still offered next time,
        ' but only if that file exists.
        Dim success As Boolean = ExportSailsWorkbook(LastExportPath, s_Message)

        ' If success is true, open the file in Excel
        If success Then
            ' Excel is opened only after a successful export.
            OpenExcel(LastExportPath)
        Else
            _errorHandler.Message("Error exporting. " & s_Message, clErrorHandling.MessageTypeEnum.ViaBoxAndLogNoCancel)
        End If
    End Sub
#End If

    Private Class LicenseData
        Public Name As String = ""
        Public Description As String = ""
        Public Rows As New List(Of ChartRow)

        ''' <summary>Takes the name, the description and each cell (as a row of its values) of the read key.</summary>
        Public Sub CopySimpleJsonObject(ByVal source As ChartGroupData)
            Name = source.Name
            Description = source.Description
            Rows = source.Cells.Select(Function(c) New ChartRow With {.Key = c.Name, .Values = c.Values}).ToList
        End Sub
    End Class

    Private Class ChartGroupData
        Public Name As String = ""
        Public Description As String = ""
        Public Cells As New List(Of ChartCell)
    End Class

    Private Class ChartRow
        Public Key As String = ""
        Public Values As New Dictionary(Of String, String)
    End Class

    Private Class ChartCell
        Public Name As String = ""
        Public Values As New Dictionary(Of String, String)
    End Class

    Public Enum Process_DPI_Awareness As Integer
        Process_DPI_Unaware = 0
        Process_System_DPI_Aware = 1
        Process_Per_Monitor_DPI_Aware = 2
    End Enum

End Class
