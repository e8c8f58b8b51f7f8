' Builds and wires up the crossover chart's main window, keeps the persisted recent-file list and
' form settings, and connects the window to the ucCrossoverChart control and the optional wizard
' dialog. SetUpMainForm does the startup work in order: it restores saved control values from
' global.xod, creates and docks the chart control, subscribes to its events, and may auto-load an
' .xo file given on the command line or remembered by the control. The txtRecentXO text box holds
' the recent-file list as a separator-joined string and is the link between
' RebuildRecentFilesMenu, which builds the menu from it, and SaveRecentFilesAndSettings, which
' rebuilds it from the menu and writes it to disk. Most other methods are handlers for
' chart-control events that keep menus, labels and the WizardDialog in step with the chart.
' WizardDialog is created lazily, and only when IsRegistered is true do the wizard-related
' handlers act on it.
Imports System.Globalization
Imports System.IO
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CrossoverChartUC

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once at form load. Later steps depend on earlier ones: saved values must be restored
    ''' before the recent-file menu is built, and ChartControl must exist before its events are
    ''' wired, its options are read, or a startup file is loaded.
    ''' </summary>
    Private Sub SetUpMainForm()

        ' _hasChanges stays True for the whole setup and is reset at the end, so
        ' OnOptionsWindowClosed cannot open the wizard in response to anything raised during
        ' setup.
        _hasChanges = True

        Try
            ' A failure here is ignored on purpose, so the form still loads with default DPI
            ' scaling.
            SetProcessDpiAwareness(Process_DPI_Awareness.Process_System_DPI_Aware)
        Catch ex As Exception
            'Do not notify user in this case.
        End Try

        ' Writes startup diagnostics to the Init log channel of _errorHandler. Nothing is shown to
        ' the user.
        _errorHandler.Message(sTab & "Application Version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build, clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message(sTab & "Architecture = " & _projectFilePath, clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message(sTab & "OS Version = " & Application.StartupPath, clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message("", clErrorHandling.MessageTypeEnum.Init)

        'Get number separators to verify the correct operation of the TextBox control on separators
        Dim NumberFormatUs As New NumberFormatInfo
        Dim DateFormatUs As New DateTimeFormatInfo
        Dim sDecimalSeparator As String

        sDecimalSeparator = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        ' The current culture's separators and date/time patterns are logged so that number-entry
        ' problems can be matched to the machine's locale.
        _errorHandler.Message(sTab & "Locale settings:", clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message(sTab & sTab & "Decimal separator = " & sDecimalSeparator, clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message(sTab & sTab & "Thousands separator = " & NumberFormatInfo.CurrentInfo.NumberGroupSeparator, clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message(sTab & sTab & "Short date format = " & DateTimeFormatInfo.CurrentInfo.ShortDatePattern, clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message(sTab & sTab & "Long date format = " & DateTimeFormatInfo.CurrentInfo.LongDatePattern, clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message(sTab & sTab & "Short time format = " & DateTimeFormatInfo.CurrentInfo.ShortTimePattern, clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message(sTab & sTab & "Long time format = " & DateTimeFormatInfo.CurrentInfo.LongTimePattern, clErrorHandling.MessageTypeEnum.Init)

        'Set main window's Title label to the Window Title property assigned in the GUI Designer
        SetWindowTitle("")

        ' Logs the window title, which SetWindowTitle("") has just built without a file path.
        _errorHandler.Message(Me.Text, clErrorHandling.MessageTypeEnum.Init)
        _errorHandler.Message("", clErrorHandling.MessageTypeEnum.Init)

        'Register this application to handle the .xo file extension
        RegisterFileAssociation()

        'control list
        _formControls.Add(Me.Name, Me)
        ' Only controls added to _formControls are read from and written to global.xod.
        ' txtRecentXO carries the recent-file list, and the two registered-only controls carry the
        ' wizard root folder and the one-time auto-configure flag.
        _formControls.Add(chkGroupIcon.Name, chkGroupIcon)
        _formControls.Add(txtRecentXO.Name, txtRecentXO)
        If IsRegistered Then
            _formControls.Add(txtNSRootDir.Name, txtNSRootDir)
            _formControls.Add(chkNS_AutoConfiguredOnce.Name, chkNS_AutoConfiguredOnce)
        End If

        Dim reason As String = ""
        ' Fills the listed controls, including txtRecentXO, from the saved file. A failure is only
        ' logged, so the form starts with designer defaults.
        If Not modUtilities.ReadFormControlsFromXML(_projectFilePath & sCrossoverDirName & "global.xod", _formControls, sXMLFormControlsList, reason) Then
            _errorHandler.Message("Failed to restore form controls values from XML file." & reason, clErrorHandling.MessageTypeEnum.Init)
        End If

        ' Attaches the main menu, which the recent-file rebuild below fills in.
        Menu = mnuMain

        ' Called before ChartControl is created. The IsNothing check in SaveRecentFilesAndSettings
        ' lets this call still persist the list.
        RebuildRecentFilesMenu()

        ' Clears the designer placeholder text until the control reports values through
        ' evUpdateNumbersLabelStrip.
        lblTWS.Text = ""
        lblTWA.Text = ""
        lblAWS.Text = ""
        lblAWA.Text = ""
        lblBSP.Text = ""
        lblVMG.Text = ""
        lblOther.Text = ""
        lblSelPolar.Text = ""
        lblSelPolar.Visible = False

        'Start UserControl initializaiton
        _errorHandler.Message(sTab & "Instantiate Crossover User Control object.", clErrorHandling.MessageTypeEnum.Init)
        ' The chart control is created in code rather than by the designer, and the chart's
        ' handlers can only be attached after this line.
        ChartControl = New ucCrossoverChart

        'Add Crossover Chart UserControl to ToolStripContainer control contained in this form.
        tscToolStripContainer.ContentPanel.Controls.Add(ChartControl)
        ' With Dock Fill, the chart takes up the whole content panel of the tool-strip container.
        ChartControl.Dock = System.Windows.Forms.DockStyle.Fill

        ChartControl.BringToFront()

        _errorHandler.Message(sTab & "Initialize Crossover Chart User Control.", clErrorHandling.MessageTypeEnum.Init)
        Dim bNSAutotrimFound As Boolean = False
        ' The same global.xod path is handed to the control, so the control and this form share
        ' one settings file.
        ChartControl.InitializeUserControl(sCrossoverDirName, _errorHandler, _projectFilePath, _projectFilePath & sCrossoverDirName & "global.xod",
                                   sDefaultPolarDir, False, _isDirty, _isUpdating, bNSAutotrimFound, True, True, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, "", IsRegistered, _hasNetworkFeature)

        'Associate event with user control
        AddHandler ChartControl.evBringMeToFront, AddressOf ActivateMainWindow
        ' Each chart event is routed to a small form method below. Most of them only copy a state
        ' flag onto a menu check or enabled state.
        AddHandler ChartControl.evUserCursorVisibleChanged, AddressOf SetUserCursorMenuChecked
        AddHandler ChartControl.evRequestCloseApplication, AddressOf Close
        AddHandler ChartControl.evUpdateNumbersLabelStrip, AddressOf UpdateNumbersLabelStrip
        AddHandler ChartControl.evLiveViewCurrentChanged, AddressOf SetLiveViewCurrentChecked
        AddHandler ChartControl.evLiveViewNextMarkChanged, AddressOf SetLiveViewNextMarkChecked
        AddHandler ChartControl.evLiveViewWhatIfChanged, AddressOf SetLiveViewWhatIfChecked
        AddHandler ChartControl.PolarLoaded, AddressOf LoadPolarFile
        AddHandler ChartControl.PolarCleared, AddressOf ClearPolarSelection
        AddHandler ChartControl.OptionsWindowClosed, AddressOf OnOptionsWindowClosed
        AddHandler ChartControl.evDisableAllMenus, AddressOf DisableAllMenus
        AddHandler ChartControl.evEnableAllMenus, AddressOf EnableAllMenus
        AddHandler ChartControl.evShowToolStripProgressBar, AddressOf SetProgressBarVisible
        AddHandler ChartControl.evUpdateTitle, AddressOf SetWindowTitle
        AddHandler ChartControl.evAddToRecentFiles, AddressOf AddRecentFile
        AddHandler ChartControl.evAllowCreateNew, AddressOf SetCreateNewEnabled
        AddHandler ChartControl.evAllowViewElementsLinesMenu, AddressOf SetElementsAndLinesMenuEnabled

        _errorHandler.Message(sTab & "Make user control components visible", clErrorHandling.MessageTypeEnum.Init)

        ' Syncs the View and Live menu checks with the control's current panel and live-view
        ' state, now that the control is initialised.
        UpdateViewMenuChecks()

        ChartControl.UserCursorVisible = False

        ' Setup is finished from here on, which allows OnOptionsWindowClosed to act.
        _hasChanges = False

        If IsRegistered Then
            'RenraNex features
            mnuRenraNex.Visible = True
            ' Registered builds show the menu and subscribe the wizard-related events.
            ' Unregistered builds never attach these handlers.
            mnuRenraNex.Enabled = True
            ChartControl.EnableRenraNexProject()
            AddHandler ChartControl.RenraNexProject, AddressOf ShowRenraNexWizard
            AddHandler ChartControl.evAddUpdateInRenraNexProject, AddressOf SetWindowTitle
            AddHandler ChartControl.UploadTargetAwaAwsToRenraNexProject, AddressOf UploadTargetAwaAws
            AddHandler ChartControl.RenraNexProjectShapeOrLineStyleChanged, AddressOf UpdateRenraNexShapeOrLineStyle
            ' The checkbox value was restored from global.xod and is saved again with the other
            ' controls, so AutoConfigureRenraNex runs only once per settings file.
            If chkNS_AutoConfiguredOnce.Checked = False Then
                ChartControl.AutoConfigureRenraNex()
                chkNS_AutoConfiguredOnce.Checked = True
            End If
        Else
            mnuRenraNex.Visible = False
            mnuRenraNex.Enabled = False
            ' Removing the item, not just hiding it, keeps it out of the Tools menu for
            ' unregistered builds.
            mnuTools.MenuItems.Remove(mnuRenraNex)
        End If

        pnlCheckNewVersion.Visible = False

        Dim StartupXMLFile(0) As String
        StartupXMLFile(0) = ""  'Initialize 1st element
        Dim StartupCommandLineArgsList() As String
        ' Element 0 is the program path. Element 1 is the file passed by the shell through the
        ' "%1" command registered in RegisterFileAssociation.
        StartupCommandLineArgsList = System.Environment.GetCommandLineArgs()
        If StartupCommandLineArgsList.Length >= 2 AndAlso StartupCommandLineArgsList(1) <> "" AndAlso System.IO.File.Exists(StartupCommandLineArgsList(1)) AndAlso Path.GetExtension(StartupCommandLineArgsList(1)).ToLower() = ".xo" Then
            StartupXMLFile(0) = StartupCommandLineArgsList(1)
        End If
        ' An existing .xo file given on the command line is loaded even when auto-load is off.
        ' Otherwise the control's remembered CurrentXMLFilePath is used, but only when
        ' AutoLoadCrossoverAtStartup is set.
        If ChartControl.Options.AutoLoadCrossoverAtStartup OrElse StartupXMLFile(0) <> "" Then
            If StartupXMLFile(0) = "" Then StartupXMLFile(0) = ChartControl.CurrentXMLFilePath
            If StartupXMLFile(0) <> "" Then
                If File.Exists(StartupXMLFile(0)) Then
                    ' Mid from Length-10 returns the last 11 characters, the length of
                    ' ".initial.xo". For "C:\a\b.initial.xo" (17 characters), Mid starts at
                    ' character 7 and yields ".initial.xo", so that file is not auto-loaded.
                    ' Math.Max keeps the start at 1 for short paths.
                    If Path.GetExtension(StartupXMLFile(0)).ToLower() = ".xo" AndAlso Mid(StartupXMLFile(0), Math.Max(1, StartupXMLFile(0).Length - 10)).ToLower() <> ".initial.xo" Then
                        ChartControl.ProcessNewXMLFile(StartupXMLFile(0), False)
                        ChartControl.CurrentXMLFilePath = StartupXMLFile(0)
                        ' Moves the loaded file to the front of the list. For "A|B" with A loaded,
                        ' this gives "A||B". The rebuild then drops the empty entry, passes the
                        ' list through StringArray_RemoveDuplicates, and persists it.
                        txtRecentXO.Text = StartupXMLFile(0) & cRecentStringSeparator & txtRecentXO.Text.Replace(StartupXMLFile(0), "")
                        RebuildRecentFilesMenu()
                    End If
                End If
            End If
        End If

        _errorHandler.Message(sTab & "End of Form Load", clErrorHandling.MessageTypeEnum.Init)

    End Sub

    ''' <summary>
    ''' Closing the new-version panel also logs its message and link as an InfoKey message.
    ''' </summary>
    Private Sub HideNewVersionNotice(ByVal Sender As Object, ByVal e As EventArgs) Handles btnCheckNewVersion_Ok.Click
        pnlCheckNewVersion.Visible = False
        _errorHandler.Message(lblCheckNewVersionText.Text & " " & lnkNewVersionURL.Text, clErrorHandling.MessageTypeEnum.InfoKey)
    End Sub

    ''' <summary>
    ''' Process.Start with a URL opens it in the system's default handler. Any failure is shown in a
    ''' message box with the exception text and is not rethrown.
    ''' </summary>
    Private Sub OpenNewVersionLink(ByVal Sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkNewVersionURL.LinkClicked
        Try
            System.Diagnostics.Process.Start(lnkNewVersionURL.Text)
        Catch ex As Exception
            Dim Response As MsgBoxResult
            Response = MsgBox(sRunningChromeErrorMsge & ex.Message)
            Exit Sub
        End Try

    End Sub

    Private Sub OpenWhatsNewLink(ByVal Sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkWhatsNewURL.LinkClicked
        Try
            System.Diagnostics.Process.Start(lnkWhatsNewURL.Text)
        Catch ex As Exception
            Dim Response As MsgBoxResult
            Response = MsgBox(sRunningChromeErrorMsge & ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Makes .xo files open in this executable. Registry writes are skipped when the association
    ''' already matches, and every exception, such as lacking write access to HKEY_CLASSES_ROOT, is
    ''' swallowed so startup continues.
    ''' </summary>
    Private Sub RegisterFileAssociation()
        ' ".xo" names this program identifier. Its key describes the file type and holds the
        ' command that opens a file in this program.
        Const sXoProgId As String = "CrossoverChart.xo"
        ' Quoting both parts keeps paths with spaces whole. For C:\App\X.exe the command becomes
        ' "C:\App\X.exe" "%1".
        Dim sXoOpenCommand As String = """" & Application.ExecutablePath & """ ""%1"""

        Try
            'Check if ".xo" filetype is registered in Windows and linked to this app or not
            Dim Existing_xo_key As Microsoft.Win32.RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey(".xo")
            If Not IsNothing(Existing_xo_key) Then Existing_xo_key.Close()
            ' Registry.GetValue returns Nothing for a missing key or value, so Equals fails and
            ' the else branch registers again. Registration is also redone if the executable has
            ' moved, since the command string would then differ.
            If Not IsNothing(Existing_xo_key) AndAlso sXoProgId.Equals(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\.xo", "", Nothing)) AndAlso sXoOpenCommand.Equals(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\" & sXoProgId & "\shell\open\command", "", Nothing)) Then
                My.Computer.Registry.ClassesRoot.Close()
            Else        'Register ".xo" file type is not found in Windows' registry
                ' Creates the .xo key only when it is missing, then reopens it writable to set its
                ' default value to the program identifier.
                If IsNothing(Existing_xo_key) Then My.Computer.Registry.ClassesRoot.CreateSubKey(".xo").Close()

                Dim CurrentUser_xo_key As Microsoft.Win32.RegistryKey
                CurrentUser_xo_key = My.Computer.Registry.ClassesRoot.OpenSubKey(".xo", True)

                CurrentUser_xo_key.SetValue("", sXoProgId, Microsoft.Win32.RegistryValueKind.[String])
                CurrentUser_xo_key.Close()
                ' The program identifier key gets a description and an open command that matches
                ' sXoOpenCommand, so the check above passes on the next start.
                My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\" & sXoProgId, "", "Display and Simulation Configuration file")
                My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\" & sXoProgId & "\shell\open\command", "", sXoOpenCommand)
                My.Computer.Registry.ClassesRoot.Close()
            End If
        Catch ex As Exception
            'Nothing to do
        End Try

    End Sub

#Region "Form Cleaning and Closing Methods"

    ''' <summary>
    ''' Menu states are read from ChartControl, so this must run after InitializeUserControl. Print
    ''' preview is always hidden and data analysis is always enabled here.
    ''' </summary>
    Private Sub UpdateViewMenuChecks()
        mnuViewElementsPanel.Checked = ChartControl.ElementsPanelVisible
        mnuViewLinesPanel.Checked = ChartControl.LinesPanelVisible
        mnuViewInfoPanel.Checked = ChartControl.InfoPanelVisible

        mnuLiveViewCurrent.Checked = ChartControl.Live_ViewCurrent
        mnuLiveViewNextMark.Checked = ChartControl.Live_ViewNextMark
        mnuLiveViewWhatIf.Checked = ChartControl.Live_ViewWhatIf

        mnuPrintPreview.Visible = False

        mnuViewUserCursor.Checked = ChartControl.UserCursorVisible

        mnuDataAnalysis.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the whole title from the application name and the Major.Minor.Build version. The
    ''' first true flag, checked in the order _isDirty, _isUpdating, IsRegistered, selects the
    ''' suffix. Passing "" gives a title with no file path.
    ''' </summary>
    Private Sub SetWindowTitle(ByVal xmlFilePath As String)
        If _isDirty Then
            Me.Text = sAppFriendlyName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & _
            " (Canada Version" & ")"
        ElseIf _isUpdating Then
            Me.Text = sAppFriendlyName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & _
            " (Shared Version" & ")"
        ElseIf IsRegistered Then
            Me.Text = sAppFriendlyName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & _
            " (RenraNex Version" & ")"
        Else
            Me.Text = sAppFriendlyName & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
        End If

        ' The file path is appended after sTrailingName in every branch.
        Me.Text = Me.Text & sTrailingName & xmlFilePath
    End Sub

    ''' <summary>
    ''' Rebuilds the txtRecentXO string from the current menu items, then writes all _formControls
    ''' values and the chart's init file. Menu order becomes list order.
    ''' </summary>
    Private Sub SaveRecentFilesAndSettings()
        txtRecentXO.Text = ""

        Dim NewNumberOfFilesToList As Integer
        If Me.mnuFile_Recent.MenuItems.Count > 0 Then
            NewNumberOfFilesToList = 1
            ' The counter starts at 1 and the loop exits at 6, so at most five existing files are
            ' kept.
            For cpt As Integer = 0 To Me.mnuFile_Recent.MenuItems.Count - 1
                If NewNumberOfFilesToList >= 6 Then Exit For    'If max number of files have already been added to the new list, then exit.
                ' Tag is an Object compared late-bound, so a Tag of Nothing also equals "" and is
                ' skipped.
                If Me.mnuFile_Recent.MenuItems(cpt).Tag = "" Then Continue For
                If Not System.IO.File.Exists(Me.mnuFile_Recent.MenuItems(cpt).Tag) Then Continue For
                txtRecentXO.Text = txtRecentXO.Text & IIf(txtRecentXO.Text = "", "", cRecentStringSeparator) & Me.mnuFile_Recent.MenuItems(cpt).Tag
                NewNumberOfFilesToList = NewNumberOfFilesToList + 1
            Next
        End If

        Dim reason As String = ""
        ' A failed save is logged as a warning and not raised, so closing or rebuilding the menu
        ' still goes ahead.
        Dim bSaved As Boolean = modUtilities.WriteFormControlsToXML(_projectFilePath & sCrossoverDirName & "global.xod", _formControls, sXMLFormControlsList, reason)
        If Not bSaved Then
            _errorHandler.Message("Failed to save form controls values to XML file." & reason, clErrorHandling.MessageTypeEnum.Warning)
        End If

        ' The IsNothing check lets this run from the early RebuildRecentFilesMenu call in
        ' SetUpMainForm. Errors from WriteInitFile are ignored.
        If Not IsNothing(ChartControl) Then
            Try
                ChartControl.WriteInitFile()
            Catch ex As Exception
                'Nothing to do
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Regenerates the recent-file submenu from txtRecentXO and then persists the cleaned list.
    ''' Exceptions anywhere in the rebuild are swallowed, which can leave a partly built menu.
    ''' </summary>
    Private Sub RebuildRecentFilesMenu()

        Try

            'Update list of <= 5 recent ".XO" files
            If mnuFile_Recent.MenuItems.Count > 0 Then
                'Erase MenuItems sub-items by removing them each one by one
                While mnuFile_Recent.MenuItems.Count > 0
                    ' Always removes index 0 until the collection is empty. Detaching the Click
                    ' handler and disposing each item keeps old items from firing or lingering.
                    Dim MenuItemToRemove As MenuItem = mnuFile_Recent.MenuItems(0)
                    mnuFile_Recent.MenuItems.Remove(MenuItemToRemove)
                    RemoveHandler MenuItemToRemove.Click, AddressOf HandleOpenClick
                    MenuItemToRemove.Dispose()
                End While
            End If

            ' With an empty list the submenu is disabled and nothing is saved.
            If txtRecentXO.Text = "" Then
                mnuFile_Recent.Enabled = False
                Exit Sub
            End If
            mnuFile_Recent.Enabled = True

            Dim Recents As String()
            ' The list is split, deduplicated and cleared, then rewritten below from only the
            ' entries that still exist on disk.
            Recents = Split(txtRecentXO.Text, cRecentStringSeparator)
            Recents = modUtilities.StringArray_RemoveDuplicates(Recents)
            txtRecentXO.Text = ""

            ' As in SaveRecentFilesAndSettings, the counter caps the list at five files.
            Dim NewNumberOfRecentFilesToList As Integer = 1 'Initialize new list size of recent files to list to 1
            For i As Integer = 0 To UBound(Recents)
                If NewNumberOfRecentFilesToList >= 6 Then Exit For 'If max nb of recent files have already been added to the new list, then exit.
                If Recents(i) = "" Then Continue For
                If Not System.IO.File.Exists(Recents(i)) Then Continue For
                txtRecentXO.Text = txtRecentXO.Text & IIf(txtRecentXO.Text = "", "", cRecentStringSeparator) & Recents(i)

                Dim NewRecentMenuItem As New MenuItem
                ' Names and "&" accelerator numbers come from the array index, not the menu
                ' position. If entry 2 is missing, the items are numbered 1 and 3.
                NewRecentMenuItem.Name = "mnuFile_RecentFile_" & (i + 1)
                NewRecentMenuItem.Text = "&" & CType((i + 1), String) & " " & ShortFilePath(Recents(i), 50)
                NewRecentMenuItem.Tag = Recents(i)
                AddHandler NewRecentMenuItem.Click, AddressOf HandleOpenClick
                mnuFile_Recent.MenuItems.Add(NewRecentMenuItem)
                NewNumberOfRecentFilesToList = NewNumberOfRecentFilesToList + 1 'Increase nb of recent files to write to recent list

            Next

            'Save recent file list to global settings for next startup
            SaveRecentFilesAndSettings()

        Catch ex As Exception
            'Nothing to do
        End Try

    End Sub

#End Region

#Region "Linking Events to Methods"

    ''' <summary>
    ''' Handles evBringMeToFront by raising and focusing the main window.
    ''' </summary>
    Private Sub ActivateMainWindow()
        Me.BringToFront()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Handlers of this kind mirror the control's state flags onto the matching menu checks.
    ''' </summary>
    Private Sub SetUserCursorMenuChecked(ByVal show As Boolean)
        Try
            mnuViewUserCursor.Checked = show
        Catch ex As Exception
            Stop
        End Try

    End Sub

    Private Sub SetLiveViewCurrentChecked(ByVal show As Boolean)
        mnuLiveViewCurrent.Checked = show
    End Sub

    Private Sub SetLiveViewNextMarkChecked(ByVal show As Boolean)
        mnuLiveViewNextMark.Checked = show
    End Sub

    Private Sub SetLiveViewWhatIfChecked(ByVal show As Boolean)
        mnuLiveViewWhatIf.Checked = show
    End Sub

    ''' <summary>
    ''' Handles PolarLoaded. A null, empty or missing path is treated like a cleared polar.
    ''' Otherwise the label shows only the file name, and an open wizard is given the full path and
    ''' type and flagged to re-apply.
    ''' </summary>
    Private Sub LoadPolarFile(ByVal polarpath As String, ByVal polartype As PolarFileFormatEnum)

        If String.IsNullOrEmpty(polarpath) OrElse Not System.IO.File.Exists(polarpath) Then
            ClearPolarSelection()
            Exit Sub
        End If

        lblSelPolar.Visible = True
        lblSelPolar.Text = sPolarName & Path.GetFileName(polarpath)

        If IsRegistered AndAlso Not IsNothing(WizardDialog) Then
            WizardDialog.AbsolutePolarFilePath = polarpath
            WizardDialog.PolarType = polartype
            WizardDialog.NeedsApply = True
        End If

    End Sub

    ''' <summary>
    ''' Hides the polar label. An existing wizard's path is reset to "" and its type to None.
    ''' </summary>
    Private Sub ClearPolarSelection()
        lblSelPolar.Visible = False
        lblSelPolar.Text = ""

        If IsRegistered AndAlso Not IsNothing(WizardDialog) Then
            WizardDialog.AbsolutePolarFilePath = ""
            WizardDialog.PolarType = PolarFileFormatEnum.None
        End If

    End Sub

    ''' <summary>
    ''' Opens the wizard after the options window closes, but only when options were requested,
    ''' setup has finished, nothing is loaded and the build is registered.
    ''' </summary>
    Private Sub OnOptionsWindowClosed()

        If Not _hasChanges And Not _isLoaded And IsRegistered AndAlso _optionsRequested Then
            ' The request flag is cleared first, so each request opens the wizard at most once.
            _optionsRequested = False
            ShowRenraNexWizard()
            ' ShowRenraNexWizard creates WizardDialog if it is Nothing, so it is set here.
            WizardDialog.NeedsApply = True
            WizardDialog.NeedsSaving = True
        End If

    End Sub

    ''' <summary>
    ''' Disables and re-enables every top-level menu together, driven by the control's
    ''' evDisableAllMenus and evEnableAllMenus events.
    ''' </summary>
    Private Sub DisableAllMenus()
        mnuFile.Enabled = False
        mnuEdit.Enabled = False
        mnuView.Enabled = False
        mnuTools.Enabled = False
        mnuLive.Enabled = False
        mnuHelp.Enabled = False
    End Sub

    Private Sub EnableAllMenus()
        mnuFile.Enabled = True
        mnuEdit.Enabled = True
        mnuView.Enabled = True
        mnuTools.Enabled = True
        mnuLive.Enabled = True
        mnuHelp.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows or hides the tool-strip progress bar at the chart control's request.
    ''' </summary>
    Private Sub SetProgressBarVisible(ByVal visible As Boolean)
        tsPGB.Visible = visible
    End Sub

    ''' <summary>
    ''' Prepends the path and lets the rebuild deduplicate, drop missing files, cap the list at five
    ''' and save it.
    ''' </summary>
    Private Sub AddRecentFile(ByVal sPathToAdd As String)
        txtRecentXO.Text = sPathToAdd & cRecentStringSeparator & txtRecentXO.Text
        RebuildRecentFilesMenu()
    End Sub

    ''' <summary>
    ''' Copies the readouts into the status labels. The STW value goes to lblVMG.
    ''' </summary>
    Private Sub UpdateNumbersLabelStrip(sTWS As String, sTWA As String, sBSP As String, sSTW As String, sAWA As String, sAWS As String, sOther As String)

        ' _isNewProject acts as a busy flag. While it is True, any call is ignored, including a
        ' nested call made during this update.
        If _isNewProject = True Then
            Exit Sub
        End If

        _isNewProject = True

        'Apply to info labels
        lblTWS.Text = sTWS
        lblTWA.Text = sTWA
        lblBSP.Text = sBSP
        lblVMG.Text = sSTW
        lblAWA.Text = sAWA
        lblAWS.Text = sAWS

        ' When boat speed is "n/a", lblBSP auto-sizes and lblOther keeps its previous text.
        ' Otherwise lblBSP and lblVMG get a fixed 70-pixel width and lblOther is updated.
        If sBSP = "n/a" Then
            lblBSP.AutoSize = True
        Else
            lblBSP.AutoSize = False
            lblBSP.Width = 70
            lblVMG.AutoSize = False
            lblVMG.Width = 70
            lblOther.Text = sOther
        End If

        _isNewProject = False

    End Sub

    Private Sub SetCreateNewEnabled(bEnable As Boolean)
        mnuTools_New.Enabled = bEnable
    End Sub

    Private Sub SetElementsAndLinesMenuEnabled(bEnable As Boolean)
        mnuViewElementsAndLines.Enabled = bEnable
    End Sub

#End Region

#Region "RenraNex only"

    ''' <summary>
    ''' Creates the wizard once and reuses the same instance afterwards, so its state is kept
    ''' between showings. It is shown modeless with Show, so the chart stays usable.
    ''' </summary>
    Private Sub ShowRenraNexWizard()
        If IsNothing(WizardDialog) Then
            'Set Root Directory ".\Test Files\NS" if not set already or no longer exists
            If txtNSRootDir.Text = "" OrElse Not System.IO.Directory.Exists(txtNSRootDir.Text) Then
                ' Falls back to this relative folder when the saved root is empty or no longer
                ' exists. The value is persisted through txtNSRootDir in _formControls.
                txtNSRootDir.Text = ".\Test Files\NS"
            End If
            'Initiate RenraNex Project Wizard
            WizardDialog = New dlgRenraNexWizard(ChartControl, txtNSRootDir.Text, _projectFilePath, _errorHandler)
            WizardDialog.StartPosition = FormStartPosition.CenterScreen
            ' The wizard can ask for the options window in order to load a polar, and a
            ' root-folder change triggers a settings save.
            AddHandler WizardDialog.RequestLoadPolar, AddressOf ShowOptions
            AddHandler WizardDialog.RootDirChanged, AddressOf SaveFormSettings
            WizardDialog.NeedsSaving = False       'Assume that no changed has been made, yet
            ' Seeds the new wizard with the chart's current polar, so it matches what
            ' LoadPolarFile would have pushed.
            If ChartControl.HasPolar Then
                WizardDialog.AbsolutePolarFilePath = ChartControl.PolarFilePath
                WizardDialog.PolarType = ChartControl.PolarType
            Else
                WizardDialog.RelativePolarFilePath = ""
            End If
        End If

        ' The chart control is told the wizard has been opened at least once.
        ChartControl.bRenraNexProjectOpenedOnce = True
        WizardDialog.Show()
        WizardDialog.BringToFront()

    End Sub

    ''' <summary>
    ''' Writes a workbook to the current directory and opens it.
    ''' </summary>
    Private Sub CreateAndOpenExcelReport()
        'Open RenraNex Excel report file
        Dim ExcelPath As String = ".\test.xlsx"
        Dim cpt As Integer = 1
        ' The counter is incremented before formatting, so the sequence is test.xlsx,
        ' test(2).xlsx, test(3).xlsx. If the first two exist, test(3).xlsx is used.
        While System.IO.File.Exists(ExcelPath)
            cpt = cpt + 1
            ExcelPath = String.Format(".\test({0}).xlsx", cpt)
        End While
        Dim sReason As String = ""
        ' On failure the reason is logged as a warning and Excel is not opened.
        Dim bSuccess As Boolean = ExportSailsWorkbook(ExcelPath, sReason)
        If bSuccess Then
            OpenExcel(ExcelPath)
        Else
            _errorHandler.Message("Excel file creation failed: " & sReason, clErrorHandling.MessageTypeEnum.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Sends the target AWA and AWS chosen on the chart to the wizard. This happens only when the
    ''' build is registered, the wizard exists and its WindMode is 0. Every other case only shows an
    ''' information box.
    ''' </summary>
    Private Sub UploadTargetAwaAws(ByVal AwaValue As Double, ByVal AwsValue As Double)
        If Not IsRegistered Then Return

        If IsNothing(WizardDialog) Then
            'Error message if dlgRenraNexProject not opened yet
            Dim reason As MsgBoxResult
            reason = MsgBox("RenraNex Wizard needs to be opened before uploading data from the Chart to the RenraNex Project.", MsgBoxStyle.Information, "Notes")

        Else
            'Upload correct Target AWA / AWS points from Chart to Shape Grid
            If WizardDialog.WindMode <> 0 Then        'If RenraNex Wizard's Upwind / Downwind RadioButton set to Downwind mode, then inform user
                ' Any WindMode other than 0 is treated as downwind, and the values are dropped,
                ' not queued.
                Dim Reason As MsgBoxResult
                Reason = MsgBox("RenraNex Wizard is currently in Downwind mode." & vbCrLf &
                                "Target AWA & AWS data  will not be updated until you switch the RenraNex Wizard to Upwind Mode in the Controls Panel (Tab #1).", MsgBoxStyle.Information, "Notes")

            Else
                WizardDialog.BringToFront()
                WizardDialog.SetTargetAwaAwsValueFromCursor(AwaValue, AwsValue)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Forwards a changed shape or line style to the wizard. It needs a registered build and an
    ''' existing wizard.
    ''' </summary>
    Private Sub UpdateRenraNexShapeOrLineStyle(ByVal ShapeOrLineID As String, ByVal NewShapeOrLine As clShapeOrLineStyle)
        If Not IsRegistered Then Return

        If IsNothing(WizardDialog) Then
            'Error message if dlgRenraNexProject not opened yet
            MsgBox("RenraNex Wizard needs to be opened before uploading data from the Chart to the RenraNex Project.",
                            MsgBoxStyle.Information, "Notes")

        Else
            'Add or Update Shape's Color and Style in RenraNex Shape Grid & Project
            Dim UpdateResult As String = ""
            ' UpdateResult receives the wizard's explanation when the update fails.
            Dim success As Boolean =
                WizardDialog.UpdateShapeOrLineStyle(ShapeOrLineID, NewShapeOrLine, UpdateResult)
            If success Then
                Dim reason As MsgBoxResult
                reason = MsgBox(String.Format("New Shape ""{0}"" successfully added to RenraNex Project.", ShapeOrLineID),
                            MsgBoxStyle.Information, "Notes")
            Else
                ' A failure is only logged as a warning, with the wizard's reason indented by two
                ' tabs.
                _errorHandler.Message(String.Format("Cannot add New Shape ""{0}"" in North Sales Project:" & vbCrLf & "{1}{2}{3}", ShapeOrLineID, sTab, sTab, UpdateResult),
                    clErrorHandling.MessageTypeEnum.Warning)
            End If
        End If

    End Sub

#End Region

End Class
