' Runs the startup form's load sequence: the licence or login check, restoring saved control
' values from the config XML, choosing an event-file folder, warning about environment settings,
' rebuilding the current boat day and its event file path, loading the sail inventory and, if
' enabled, checking online for a newer release. The shared Data object carries the boat day, its
' configs and the sail inventory that later steps read. Order matters: controls go into _tagTable
' before the XML read, and the boat day is set before the event file path is built and read. The
' update check compares the online version with the running assembly version and shows a panel
' with links only when the online one is newer.
Option Explicit On

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Globalization
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Partial Public Class frmStartup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared state for the form: the boat day, its configs, the events file path and the sail
    ''' inventory are all set here during load and read by the other handlers.
    ''' </summary>
    Public WithEvents Data As clData

    ''' <summary>
    ''' Handles the form's Load event, so everything here finishes before Shown sets _isLoaded.
    ''' </summary>
    Private Sub InitializeStartup() Handles MyBase.Load
        ErrorHandler.Message("Enter frmStartup_Load()", clErrorHandling.MessageTypeEnum.normal)

        Dim sError As String = ""

        ' The value read from the licence file is kept as is in DetailText, then decrypted with
        ' gsEncryptPwd and prefixed with gsSQL_LocDBInstancePathStart to form StatusText, which is
        ' logged.
        AppState.DetailText = ReadSQLInstanceFromLicenseFile(ReadLicenseFile(), 8)
        AppState.StatusText = gsSQL_LocDBInstancePathStart & DecryptString(AppState.DetailText, gsEncryptPwd)
        ErrorHandler.Message("gsSQL_InstanceName: " & AppState.StatusText, clErrorHandling.MessageTypeEnum.normal)
        Dim bRegister As Boolean = False

        mnuHelp_EnterNewLicense.Visible = True

        ' A present licence takes the registration path; otherwise the login is checked against
        ' the config file in the LastSentMessage folder.
        AppState.IsStarted = RBSP_LicenseIsPresent()

        If AppState.IsStarted Then
            bRegister = Do_RBSP_Register()
        Else
            bRegister = DoLogin(AppState.LastSentMessage & gsConfigFile)
        End If
        ' If either path fails, the End statement stops the process at once, so nothing below runs
        ' and no form appears.
        If bRegister = False Then
            End
        End If

        'Read from config.xml here
        _tagTable.Add(txtBoatName.Name, txtBoatName)
        ' Each control is keyed by its own Name, so ReadFormControlsFromXML can match saved values
        ' to controls by name; a control not added here keeps its designer value.
        _tagTable.Add(txtConfigFilePath.Name, txtConfigFilePath)
        _tagTable.Add(txtElements.Name, txtElements)
        _tagTable.Add(txtEventFileDir.Name, txtEventFileDir)
        _tagTable.Add(txtSelectedSails.Name, txtSelectedSails)
        _tagTable.Add(txtSelectedTestSubjects.Name, txtSelectedTestSubjects)
        _tagTable.Add(chkO_AutomaticallyCheckForUpdates.Name, chkO_AutomaticallyCheckForUpdates)
        _tagTable.Add(txtSelBoatDayConfig.Name, txtSelBoatDayConfig)
        _tagTable.Add(chkZenrobex.Name, chkZenrobex)
        _tagTable.Add(chkDontShowAgainDecAdminExcel.Name, chkDontShowAgainDecAdminExcel)
        If System.IO.File.Exists(AppState.LastSentMessage & gsConfigFile) = True Then
            ' Every "zenroBex" in the config file is rewritten to "zenrobex" before the read
            ' below, so this step has to stay ahead of ReadFormControlsFromXML. The file is
            ' rewritten on every start, even when it holds no such text.
            System.IO.File.WriteAllText((AppState.LastSentMessage & gsConfigFile), System.IO.File.ReadAllText(AppState.LastSentMessage & gsConfigFile).Replace("zenroBex", "zenrobex"))
        End If
        'Values in config.xml are read here
        Dim bSuccess = modUtilities.ReadFormControlsFromXML((AppState.LastSentMessage & gsConfigFile),
                                                             _tagTable, "zenroBex", "")

        ' The title is built from the running assembly version, e.g. version 2.5.13 gives the
        ' product name followed by "2.5.13".
        Me.Text() = "Onboard Assistant" & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

        ' The title always ends with " - ", with the licence note appended only when VSparsEnabled
        ' is set.
        If AppState.VSparsEnabled = True Then
            Me.Text() = Me.Text & " - " & "License expiration time not checked"
        Else
            Me.Text() = Me.Text & " - "
        End If

        sError = ""

        ' Falls back to a default folder when no event directory was saved or the saved one no
        ' longer exists, so later path building always has a real folder.
        If txtEventFileDir.Text = "" OrElse Not System.IO.Directory.Exists(txtEventFileDir.Text) Then
            'Create a new Event Directory in My Documents
            Dim sMyDcyPath As String
            'Using GetFolderPath to find the My Documents Path, as My Documents may be located elsewhere.
            sMyDcyPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments).ToString

            ' Each level is created in turn (company, product folder, event files) and sMyDcyPath
            ' grows by one level after each step, ending as the full event folder path.
            If Not System.IO.Directory.Exists(sMyDcyPath & "\" & gsCompany) Then
                System.IO.Directory.CreateDirectory(sMyDcyPath & "\" & gsCompany)
            End If
            sMyDcyPath = sMyDcyPath & "\" & gsCompany
            If Not System.IO.Directory.Exists(sMyDcyPath & "\" & gsFolderName_OnboardAssist) Then
                System.IO.Directory.CreateDirectory(sMyDcyPath & "\" & gsFolderName_OnboardAssist)
            End If
            sMyDcyPath = sMyDcyPath & "\" & gsFolderName_OnboardAssist
            'Add a folder called "Event Files"
            If Not System.IO.Directory.Exists(sMyDcyPath & "\" & gsFolderName_EventFiles) Then
                Dim dirInfo As IO.DirectoryInfo = System.IO.Directory.CreateDirectory(sMyDcyPath & "\" & gsFolderName_EventFiles)
            End If
            sMyDcyPath = sMyDcyPath & "\" & gsFolderName_EventFiles
            txtEventFileDir.Text = sMyDcyPath
        End If

        ' The warning panel starts hidden and is shown only by the test below.
        pnlWarningDecimalAdminRightExcel.Visible = False

        'Banner's information and load of sail inventory

        Dim mynfi As New NumberFormatInfo
        Dim mydtfi As New DateTimeFormatInfo
        ' Taken from the current culture, so a user culture with "," as the separator yields ","
        ' here.
        Dim sDecimalSeparator As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        'Create a WindowsPrincipal object with the current identity
        Dim wn As New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent())
        Dim bUserIsAdmin As Boolean
        'Determine if the primaryIdentity belongs to a particular role
        bUserIsAdmin = wn.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)

        ' The graphics object is used only to read the screen's horizontal DPI and is disposed
        ' right away.
        Dim g As Graphics = Me.CreateGraphics()
        Dim dpiX As Double = g.DpiX
        g.Dispose()

        If dpiX <> DpiFor100Percent Then
            ErrorHandler.Message(modUtilities.msDpi_Not_100_Per, clErrorHandling.MessageTypeEnum.normal)
        End If


        ' Shown unless the user ticked "don't show again" and when any one condition holds: a
        ' separator other than ".", a user outside the Administrators role, or DPI not equal to
        ' DpiFor100Percent; e.g. a "," separator alone is enough.
        If (chkDontShowAgainDecAdminExcel.Checked = False) And
           ((sDecimalSeparator <> "." Or
            bUserIsAdmin = False Or
            dpiX <> DpiFor100Percent)) Then
            pnlWarningDecimalAdminRightExcel.Location = New Point(48, 102)
            pnlWarningDecimalAdminRightExcel.Size = New Size(421, 198)
            pnlWarningDecimalAdminRightExcel.Visible = True
            pnlWarningDecimalAdminRightExcel.BringToFront()
        End If

        ' An empty saved boat name is replaced by gsNotApplicable, so the events file name never
        ' has an empty boat part.
        If txtBoatName.Text = "" Then txtBoatName.Text = gsNotApplicable
        Data.BoatDay.BoatName = txtBoatName.Text
        Data.BoatDay.ConfigNum = 0
        ' Formatting Now as day-month-year before assigning it drops the time of day from the
        ' stored date.
        Data.BoatDay.dtDate = Format(Now(), "dd-MMM-yyyy")
        Data.BoatDay.Location = gsDayType_Test
        Data.BoatDay.CrewWeight = 0.0
        Data.BoatDay.ExtraWeight = 0.0
        Data.BoatDay.DayType = DayTypeEnum.DayType_Null

        'Code to look for the most recent ConfigNum from the points database
        Dim uConfNum As Integer
        Dim ConfArr() As Integer

        ' When an array comes back, its last element becomes the config number; Nothing leaves the
        ' number at 0.
        ConfArr = GetMaxConfigNum(txtEventFileDir.Text, Data.BoatDay.BoatName, Data.BoatDay.dtDate)

        'Display BoatDay information
        If IsNothing(ConfArr) = True Then
            Data.BoatDay.ConfigNum = 0
        Else
            uConfNum = ConfArr(UBound(ConfArr))
            Data.BoatDay.ConfigNum = uConfNum
        End If

        ' Builds folder\Boat__yyyyMMdd__ConfigNum plus the extension; e.g. boat "Alpha" with
        ' config 3 gives "Alpha__<yyyyMMdd>__3" followed by gsEventFileExtension.
        Data.EventsFilePath = txtEventFileDir.Text & "\" & Data.BoatDay.BoatName &
            "__" & Data.BoatDay.dtDate.ToString("yyyyMMdd") & "__" &
            Data.BoatDay.ConfigNum & gsEventFileExtension
        ' sError is filled by this call and by the event file reads below; it is cleared again
        ' before the sail inventory step.
        Dim dConfigsPerBoatDay As Dictionary(Of String, String()) = Data.ReadBoatDayConfigsFromConfigFile(txtConfigFilePath.Text, sError)

        ' A missing or empty result is replaced by one default event-file entry and one boat-day
        ' location entry, so the event file read below always receives a dictionary.
        If IsNothing(dConfigsPerBoatDay) = True OrElse
            dConfigsPerBoatDay.Count = 0 Then
            Try
                dConfigsPerBoatDay = New Dictionary(Of String, String())
                Dim sStrArr() As String = {gsTAC_AllDayConfig, gsTAC_RafaelPostTurn} 'Default configs in case the program is started with a completely new config.xml file.
                dConfigsPerBoatDay.Add(gsDefaultEventFileName, sStrArr)
                Dim sWindArr() As String = {gsDayType_Test}
                dConfigsPerBoatDay.Add(gsField_BoatDayLocation, sWindArr)
            Catch ex As Exception

            End Try

        End If

        'Reading TAC (not just location) here.
        If Data.BoatDay.BoatName <> "" AndAlso
            System.IO.File.Exists(Data.EventsFilePath) Then

            ' The new clBoatDay is replaced by the result of the read on the next line.
            Dim bdEmpty As New clBoatDay
            Dim dBoatDayParams As Dictionary(Of String, String) = Nothing
            bdEmpty = Data.ReadBoatDayParametersFromXMLFile(Data.EventsFilePath, sError)
            dBoatDayParams = Data.ReadBoatDayConfigsFromEventFile(Data.EventsFilePath, dConfigsPerBoatDay, sError)

            ' Any read error is logged, and it also stops the copy below so the defaults set
            ' earlier stay in place.
            If sError <> "" Then
                ErrorHandler.Message("frmStartup.vb/Load: " & sError, clErrorHandling.MessageTypeEnum.Errors)
            End If

            If (sError <> "") OrElse
                IsNothing(bdEmpty) Then

                ErrorHandler.Message("Error filling data fields. " & sError, clErrorHandling.MessageTypeEnum.normal)
            Else
                ' Only location, weights and day type are copied; boat name, date and config
                ' number keep the values used to build the file path.
                Data.BoatDay.Location = bdEmpty.Location
                Data.BoatDay.CrewWeight = bdEmpty.CrewWeight
                Data.BoatDay.ExtraWeight = bdEmpty.ExtraWeight
                Data.BoatDay.DayType = bdEmpty.DayType
                ' The boat day configs are replaced only when the event file gave a dictionary,
                ' otherwise the existing ones stay.
                If IsNothing(dBoatDayParams) = False Then
                    Data.BoatDayConfig.dcBoatDayConfig = dBoatDayParams
                End If
            End If


        End If
        ' This copies BoatDay back into the boat name box and date picker.
        Call RefreshBoatDayInputs()

        ' Cleared so errors from the event file reads don't mark the config file label below.
        sError = ""

        Dim SailsEventFile() As String
        ' An empty saved selection becomes Nothing, which later skips restoring selected sails.
        If txtSelectedSails.Text = "" Then
            SailsEventFile = Nothing
        Else
            SailsEventFile = Split(txtSelectedSails.Text, gsSailDelimiter)
        End If

        'Display a blank Boat Day Configs screen in the Sail Input tab for user entering a named config
        Call InitializeBoatDayChkBoxes()

        'Error provider blinking exclamation mark to warn users that there is an issue.
        epErrorProvider.SetIconAlignment(lblConfigFile, ErrorIconAlignment.MiddleLeft)
        ' The config file icon sits left of its label and the sails icon right of its label.
        epErrorProvider.SetIconAlignment(lblSelectSails, ErrorIconAlignment.MiddleRight)

        ' The path is stored in AppState even when the file doesn't exist.
        AppState.ConfigFilePath = txtConfigFilePath.Text
        Dim sConfigFilePath As String = txtConfigFilePath.Text
        ' The inventory is read into a fresh list, then passed through the form's own
        ' ReadSailInventoryFromXMLFile; the shared sError from both decides whether the error icon
        ' is cleared and the inventory shown.
        If System.IO.File.Exists(sConfigFilePath) Then
            'Reads the Sail Inventory from the configuration file
            Data.SailInventory = New clSailList

            Data.SailInventory.ReadSailInventoryFromXMLFile(sConfigFilePath, False, Data.SailTypes, sError)

            Call ReadSailInventoryFromXMLFile(Data.SailInventory, sError)

            If sError = "" Then
                epErrorProvider.SetError(lblConfigFile, "")

                Call DisplaySailInventory()

                'Display Selected sails
                If IsNothing(SailsEventFile) = False Then
                    Call ReadSelectedSailsFromEventFile(SailsEventFile, "")

                End If

            Else
                ' An error mentioning "No Selected Sails" flags both labels; any other error flags
                ' only the config file label.
                epErrorProvider.SetError(lblConfigFile, sError)
                If sError.Contains("No Selected Sails") = True Then
                    epErrorProvider.SetError(lblSelectSails, sError)
                End If
            End If
        Else
            ' The text names the tab and button where the user can set the path.
            epErrorProvider.SetError(lblConfigFile, "Sail input file path is not valid.  [Tab]Options-[Button]Sail Configuration File")
        End If

        ' The update panel stays hidden unless CheckForUpdates finds a newer release, and the menu
        ' item mirrors the saved checkbox.
        pnlCheckNewVersion.Visible = False
        mnuAutoCheckUpdates.Checked = chkO_AutomaticallyCheckForUpdates.Checked
        'Checking for Internet availability before checking for new updates.
        If chkO_AutomaticallyCheckForUpdates.Checked = True AndAlso
                modUtilities.InternetAvailable Then
            CheckForUpdates()
        End If

    End Sub

    ' Shown follows the end of Load: from here a click in the sail lists rebuilds the sail list.
    Private Sub OnStartupShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        _isLoaded = True
    End Sub

    ''' <summary>
    ''' Checks internet availability itself, so it exits quietly when offline even when called
    ''' without a prior check.
    ''' </summary>
    Private Sub CheckForUpdates()
        If modUtilities.InternetAvailable = False Then Exit Sub

        Dim sError = ""
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Only the "OA" entry of the returned dictionary is used; a missing entry, a Nothing
            ' result or an error all take the failure branch below.
            Dim dVersions = modUtilities.GetOnlineVersions(sError)

            If IsNothing(dVersions) = False _
                AndAlso sError = "" _
                AndAlso dVersions.ContainsKey("OA") Then

                Me.Cursor = Cursors.Default

                Dim sVerFromWeb() As String
                Dim iVersionFromWeb(2) As Integer
                ' The version string is split on dots and each part converted to an integer; e.g.
                ' "3.1" gives 3, 1 and a build of 0, while a single part or a non-number raises
                ' and the check ends silently.
                sVerFromWeb = Split(dVersions("OA"), ".")
                Try
                    iVersionFromWeb(0) = sVerFromWeb(0)
                    iVersionFromWeb(1) = sVerFromWeb(1)
                    If sVerFromWeb.Length >= 3 Then
                        iVersionFromWeb(2) = sVerFromWeb(2)
                    Else
                        iVersionFromWeb(2) = 0
                    End If

                Catch exError As Exception
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End Try

                ' Ends the check when the online version is older, comparing major, then minor,
                ' then build; e.g. running 3.2.5 against online 3.1.9 stops at the minor
                ' comparison.
                If iVersionFromWeb(0) < My.Application.Info.Version.Major Then
                    Exit Sub
                Else
                    If iVersionFromWeb(0) = My.Application.Info.Version.Major And
                        iVersionFromWeb(1) < My.Application.Info.Version.Minor Then
                        Exit Sub
                    Else
                        If iVersionFromWeb(0) = My.Application.Info.Version.Major And
                            iVersionFromWeb(1) = My.Application.Info.Version.Minor And
                            iVersionFromWeb(2) < My.Application.Info.Version.Build Then
                            Exit Sub
                        End If
                    End If
                End If

                ' Reaching here means the online version is equal or newer; equal only logs the
                ' up-to-date message.
                If My.Application.Info.Version.Major = iVersionFromWeb(0) And
                    My.Application.Info.Version.Minor = iVersionFromWeb(1) And
                    My.Application.Info.Version.Build = iVersionFromWeb(2) Then
                    ErrorHandler.Message(modUtilities.mMsgRU_Current, clErrorHandling.MessageTypeEnum.Errors)
                Else
                    pnlCheckNewVersion.Visible = True
                    pnlCheckNewVersion.Width = 390
                    ' Places the panel a third of the way down and centred across; e.g. a form 600
                    ' high and 800 wide with a 200-high panel gives Top 100 and Left 205.
                    pnlCheckNewVersion.Top = (Me.Height / 3) - (pnlCheckNewVersion.Height / 2)
                    pnlCheckNewVersion.Left = (Me.Width / 2) - (pnlCheckNewVersion.Width / 2)
                    pnlCheckNewVersion.BringToFront()

                    ' The [1], [2] and [3] tokens are replaced in place, so after the first
                    ' replacement the label keeps that text for the rest of the session.
                    lblCheckNewVersionText.Text = lblCheckNewVersionText.Text.Replace("[1]", "Onboard Assistant")

                    lblCheckNewVersionText.Text = lblCheckNewVersionText.Text.Replace(
                        "[2]", My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build)
                    lblCheckNewVersionText.Text = lblCheckNewVersionText.Text.Replace("[3]", dVersions("OA"))

                    ' These link texts are also the addresses opened by the link click handlers
                    ' below.
                    lnkNewVersionURL.Text = "http://www.sailvendor.example/Onboard_Assistant/Downloads"
                    lnkWhatsNewURL.Text = "http://www.sailvendor.example/Onboard_Assistant/Release_History"
                End If

            Else
                ' The failure message is logged with whatever error text the online lookup
                ' returned.
                Me.Cursor = Cursors.Default

                ErrorHandler.Message(modUtilities.msFailed_check_for_update & sError,
                           clErrorHandling.MessageTypeEnum.Errors)
                Exit Sub
            End If

        Catch ex As Exception
            ' An unexpected exception is logged the same way as a failed lookup.
            ErrorHandler.Message(msFailed_check_for_update & sError,
                       clErrorHandling.MessageTypeEnum.Errors)
        End Try

        ' Restores the cursor on the normal path; the earlier exits have already reset it.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs on the OK button and also when the form closes, so the label text and download link are
    ''' logged on every close, even if the panel was never shown.
    ''' </summary>
    Private Sub DismissNewVersionPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckNewVersion_Ok.Click, Me.Closing
        pnlCheckNewVersion.Visible = False

        ErrorHandler.Message(Me.lblCheckNewVersionText.Text & " " & lnkNewVersionURL.Text, clErrorHandling.MessageTypeEnum.Errors)
    End Sub

    Private Sub OpenNewVersionLink(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkNewVersionURL.LinkClicked
        'Start a browser window and go to the downloads page
        Try
            ' Passing the link text to Process.Start opens it with the system's default handler;
            ' any failure is reported in a message box instead of being raised.
            System.Diagnostics.Process.Start(Me.lnkNewVersionURL.Text)
        Catch ex As Exception
            MsgBox("Error: Somehow the new version URL is bad.  Could not start a web browser with the bad URL.  " & ex.Message)
        End Try
    End Sub
    Private Sub OpenWhatsNewLink(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWhatsNewURL.LinkClicked
        'Start a browser window and go to the release history page
        Try
            ' Same handling as the download link, using the release history link text.
            System.Diagnostics.Process.Start(Me.lnkWhatsNewURL.Text)
        Catch ex As Exception
            MsgBox("Error: Somehow the new version URL is bad.  Could not start a web browser with the bad URL.  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the next non-empty line from an open file
    ''' </summary>
    ''' <param name="iFileNum">Number of the open file</param>
    Private Function ReadFirstNonEmptyLine(ByVal iFileNum As Integer) As String

        ' Keeps reading lines until one is non-empty or end of file is reached, so an empty string
        ' is returned only when the rest of the file holds no non-empty line.
        Dim sEntry As String = ""
        Do Until sEntry <> ""
            If EOF(iFileNum) = True Then Exit Do
            sEntry = LineInput(iFileNum)
        Loop
        Return sEntry

    End Function

    ''' <summary>
    ''' Copies the boat name and date from Data.BoatDay back into the inputs; the date goes through
    ''' a day-month-year string, so the picker gets the date with no time of day.
    ''' </summary>
    Private Sub RefreshBoatDayInputs()

        txtBoatName.Text = Data.BoatDay.BoatName

        dtpBtD_Date.Value = Data.BoatDay.dtDate.ToString("dd-MMM-yyyy")

    End Sub

End Class
