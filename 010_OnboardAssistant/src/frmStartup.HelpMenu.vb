' Help-menu handlers for the startup form: license entry, the about box, opening the release
' notes, a manual update check, and the auto-update toggle. The license handler prompts for a key,
' strips bracket and punctuation characters, writes it through RecordLicense, then saves settings
' and ends the process. The about and update handlers read version numbers from
' My.Application.Info, and the update check compares them with a dotted version string fetched
' online. Both online handlers first call InternetAvailable and stop with a message box when it
' returns False. The nested Resource and Component classes are plain name-plus-dictionary
' containers declared for this form.
Imports System.IO
Imports System.Media
Imports CommonFilesUtil
Imports AppCore

Partial Public Class frmStartup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be assigned before the license or update handlers run, because they call its Message
    ''' method with no check for Nothing.
    ''' </summary>
    Public eh As clErrorHandling

    Private Class ResourceGroup
        Public Name As String = ""
        ''' <summary>
        ''' Defaults to "EN-US" until the caller sets another path.
        ''' </summary>
        Public Path As String = "EN-US"
        Public Items As New List(Of ResourceItem)
    End Class

    Private Class ComponentGroup
        Public Name As String = ""
        Public Description As String = ""
        Public Items As New List(Of ComponentItem)
    End Class

    Private Class ResourceItem
        Public Name As String = ""
        ''' <summary>
        ''' Keyed by property name, so adding a name twice with Add throws, while indexer assignment
        ''' overwrites the first value.
        ''' </summary>
        Public Properties As New Dictionary(Of String, String)
    End Class

    Private Class ComponentItem
        Public Name As String
        Public Values As Dictionary(Of String, String)

        ''' <summary>
        ''' Sets Name to empty and creates Values, so a new item can be filled through Values
        ''' immediately.
        ''' </summary>
        Public Sub New()
            Name = ""
            Values = New Dictionary(Of String, String)
        End Sub
    End Class



    ''' <summary>
    ''' Any way out before RecordLicense leaves the stored license unchanged: Cancel, or OK with an
    ''' empty entry.
    ''' </summary>
    Private Sub OnActivateLicenseClick(sender As Object, e As EventArgs) Handles mnuHelp_EnterNewLicense.Click
        ' ***************************************************************************************
        ' OnActivateLicenseClick
        ' ---------------------------------------------------------------------------------------
        ' Purpose
        ' This method prompts the users for a license number and records it in the ini and
        ' registry if necessary
        ' ***************************************************************************************

        ' ---------------------------------------------------------------------------------------
        ' declare variables
        ' ---------------------------------------------------------------------------------------
        Dim strKey As String
        ' The key path joins AppState.LastSentMessage with msSETTINGS_REGISTRY_PATH. RecordLicense
        ' uses it with the value name "Key".
        Dim frmPrompt As frmLicensePrompt
        Dim strLicense As String
        Dim strReturn As String

        ' ---------------------------------------------------------------------------------------
        ' Promt the user for the license number and handle cancel
        ' ---------------------------------------------------------------------------------------
        strKey = (AppState.LastSentMessage & msSETTINGS_REGISTRY_PATH)
        ' The prompt text shows only the major version, so for version 11.2.5 the user sees "Enter
        ' the license number for 11".
        frmPrompt = New frmLicensePrompt("Enter the license number for " & My.Application.Info.Version.Major.ToString, "", AppState.StatusText, Icon)
        frmPrompt.StartPosition = FormStartPosition.CenterParent
        ' Cancel returns before anything is recorded or saved.
        If (frmPrompt.ShowDialog() = DialogResult.Cancel) Then Return

        ' An empty entry after OK is treated the same as Cancel.
        If frmPrompt.License = "" Then
            Return
        Else
            strLicense = frmPrompt.License
        End If

        ' ---------------------------------------------------------------------------------------
        ' Remove unwanted characters
        ' ---------------------------------------------------------------------------------------
        strLicense = strLicense.Replace("{", "")
        ' Each Replace drops one character type, and hyphens and letters are kept. For example,
        ' "{AB-12.3}" becomes "AB-123".
        strLicense = strLicense.Replace("}", "")
        strLicense = strLicense.Replace("[", "")
        strLicense = strLicense.Replace("]", "")
        strLicense = strLicense.Replace("(", "")
        strLicense = strLicense.Replace(")", "")
        strLicense = strLicense.Replace(",", "")
        strLicense = strLicense.Replace(".", "")

        ' ---------------------------------------------------------------------------------------
        ' Record the license into the registry and ini
        ' ---------------------------------------------------------------------------------------
        strReturn = RecordLicense(strKey, "Key", strLicense)
        ' A non-empty return from RecordLicense is read as an error text and shown. It does not
        ' stop the flow: SaveSettings and the confirmation still follow.
        If strReturn <> "" Then eh.Message("There was an error trying to save the license number to the registry:" & vbCrLf & strReturn, clErrorHandling.MessageTypeEnum.OKOnly)
        ' After the confirmation, the End statement ends the process at once, so the new license
        ' is read only when the application starts again.
        SaveSettings()

        ' ---------------------------------------------------------------------------------------
        ' Notify the user - Record changes take place the next time the app is run
        ' ---------------------------------------------------------------------------------------
        eh.Message("The license number has been updated. The next time you run this application it will use the new license password.", clErrorHandling.MessageTypeEnum.OKOnly)
        End

    End Sub

    Private Sub OnAboutClick(sender As Object, e As EventArgs) Handles mnuAbout.Click
        ' ***************************************************************************************
        ' OnAboutClick(sender As Object, e As EventArgs) Handles mnuAbout.Click
        ' ---------------------------------------------------------------------------------------
        ' Purpose
        ' This method shows the about box for the app
        ' ***************************************************************************************

        Dim frm As New frmAboutBox
        Dim strComments As String = "Version " & My.Application.Info.Version.Major.ToString & " SR" & My.Application.Info.Version.Minor.ToString
        Dim strVersion As String = My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString
        Dim comments As String

        ' The VSparsEnabled flag picks the suffix shown in the about box.
        If AppState.VSparsEnabled Then
            comments = strComments & "_LD.dll"
        Else
            comments = strComments & ".dll"
        End If

        Dim strTitle As String = My.Application.Info.Copyright
        Dim strCopyright As String = strTitle.Replace("Copyright ©  ", "")

        ' When AppState.IsStarted is false, 0 is passed instead of AppState.gRNum. Both calls are
        ' otherwise identical.
        Dim IsRegistered As Boolean = AppState.IsStarted
        If IsRegistered Then
            frm.Initialize(comments, strCopyright, strVersion, AppState.StatusText, IsRegistered, AppState.gRNum, AppState.StartTime, "dlgAbout.lblWarning.Visible", Icon)
        Else
            frm.Initialize(comments, strCopyright, strVersion, AppState.StatusText, IsRegistered, 0, AppState.StartTime, "dlgAbout.lblWarning.Visible", Icon)
        End If
        Dim ret As DialogResult = frm.ShowDialog
        ' The dialog is disposed explicitly because a form shown with ShowDialog is not disposed
        ' when it closes.
        frm.Dispose()
    End Sub


    Private Sub OnOpenWebsiteClick(sender As Object, e As EventArgs) Handles mnuHelp_WhatsNew.Click
        ' ***************************************************************************************
        ' OnOpenWebsiteClick
        ' ---------------------------------------------------------------------------------------
        ' Purpose
        ' This method opens the release notes online
        '***************************************************************************************

        ' --------------------------------------------------------------------------------------
        ' Show the release notes list of links
        ' --------------------------------------------------------------------------------------
        If Not InternetAvailable() Then
            ' The web page is opened only after InternetAvailable returns True.
            MsgBox(mstrMustBeConnectedToInternet, MsgBoxStyle.Critical, "No Access To Online Content")
            Exit Sub
        Else
            ' Process.Start on a URL opens it with the system's default handler.
            Process.Start("https://docs.example/onboard-documentation/onboard_assistant_content/11.0_0/en-us/11.0_0_0/home.md")
        End If
    End Sub

    Private Sub OnCheckUpdatesClick(sender As Object, e As EventArgs) Handles mnuCheckForUpdates.Click
        ' ***************************************************************************************
        ' OnCheckUpdatesClick(sender As Object, e As EventArgs) Handles mnuCheckForUpdates.Click
        ' ---------------------------------------------------------------------------------------
        ' Purpose
        '   This method gets the online version from the vector website and checks for updates
        '   for the app.
        ' ***************************************************************************************

        ' --------------------------------------------------------------------------------------
        ' If offline the exit
        ' --------------------------------------------------------------------------------------
        If Not InternetAvailable() Then
            ' The method returns here before the cursor changes, so no cursor reset is needed.
            Dim iMsg As MsgBoxResult = MsgBox(msMUST_BE_CONNECTED_TO_UPDATE_CHECK, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, msNO_INTERNET_CONNECTION_TITLE)
            Exit Sub
        End If

        ' --------------------------------------------------------------------------------------
        ' Read vector online version file
        ' --------------------------------------------------------------------------------------
        Dim err As String = ""
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim dcOnlineVersions As Dictionary(Of String, String) = modUtilities.GetOnlineVersions(err)
            Me.Cursor = Cursors.Default
            If IsNothing(dcOnlineVersions) OrElse err <> "" OrElse dcOnlineVersions.ContainsKey("Onboard Assistant") = False Then
                eh.Message("There was a problem validating the Onboard Assistant download version with the script in the cloud: " & err, clErrorHandling.MessageTypeEnum.ErrorOKOnly)
                Return
            End If

            ' ---------------------------------------------------------------------------------------
            ' Parse out the utility information
            ' ---------------------------------------------------------------------------------------
            Dim s_online_versions() As String
            ' A VB upper bound of 2 gives three elements, for major, minor and build.
            Dim version_online(2) As Integer
            s_online_versions = Split(dcOnlineVersions("Onboard Assistant"), ".")

            ' ---------------------------------------------------------------------------------------
            ' Convert to major, minor and build #
            ' ---------------------------------------------------------------------------------------
            Try
                ' Fewer than two parts or a non-numeric part throws here, and the catch reports it
                ' and exits. The cursor has already been reset by then.
                version_online(0) = CInt(s_online_versions(0))
                version_online(1) = CInt(s_online_versions(1))
                ' A missing build part counts as 0. For example, "11.3" is compared as 11.3.0.
                If s_online_versions.Length >= 3 Then
                    version_online(2) = CInt(s_online_versions(2))
                Else
                    version_online(2) = 0
                End If
            Catch ex As Exception
                ' Exit Sub leaves the method from inside the outer Try, so the outer catch is not
                ' reached.
                Dim iMsg As MsgBoxResult = MsgBox("There was a problem trying to check for updates:" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End Try

            ' ---------------------------------------------------------------------------------------
            ' If this is the newest version, then say so and get out, else throw the new version
            ' dialog
            ' ---------------------------------------------------------------------------------------
            If version_online(0) < My.Application.Info.Version.Major Or
                version_online(0) = My.Application.Info.Version.Major And version_online(1) < My.Application.Info.Version.Minor Or
                version_online(0) = My.Application.Info.Version.Major And version_online(1) = My.Application.Info.Version.Minor And version_online(2) <= My.Application.Info.Version.Build Then

                ' And binds tighter than Or in VB, so the test reads as three grouped cases. For
                ' example, local 11.2.5 against online "11.2" gives 0 <= 5, which lands here.
                ' Online 11.3.0 against local 11.2.9 fails all three cases and opens the
                ' new-version dialog. An equal version also counts as latest.
                MsgBox(msYOU_ARE_USING_THE_LATEST_VERSION, MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            Else
                Dim dlgNew As New dlgNewVersion
                dlgNew.StartPosition = FormStartPosition.CenterScreen
                ' Passes the local version as major.minor.build and the raw online string, so the
                ' dialog shows the online text exactly as fetched.
                dlgNew.Initialize("Onboard Assistant", My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build, dcOnlineVersions("Onboard Assistant"), msNEWER_VERSION_ON_FILE_SHARE)
                Dim dlg As DialogResult = dlgNew.ShowDialog
                dlgNew.Dispose()
            End If
        Catch ex As Exception
            ' Resets the cursor for exceptions raised while it may still show the wait cursor,
            ' such as one from GetOnlineVersions.
            Me.Cursor = Cursors.Default
            Dim iMsg As MsgBoxResult = MsgBox("There was a problem trying to check for updates:" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The menu check is flipped first, then copied to the options checkbox, so the two controls
    ''' always end in the same state.
    ''' </summary>
    Private Sub OnToggleAutoCheckUpdates(sender As Object, e As EventArgs) Handles mnuAutoCheckUpdates.Click
        ' //////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Purpose
        '   This method handles changes to the Automatically Check For Updates UI preference.
        ' //////////////////////////////////////////////////////////////////////////////////////////////////////

        mnuAutoCheckUpdates.Checked = Not mnuAutoCheckUpdates.Checked
        chkO_AutomaticallyCheckForUpdates.Checked = mnuAutoCheckUpdates.Checked
    End Sub

End Class
