' Runs the startup form's boat-day, configuration-file, event-folder and sail-selection steps,
' each started by a button or menu click. The handlers share state through Data (BoatDay,
' SailInventory, SailList, BoatDayConfig, Phases), the path text boxes txtConfigFilePath and
' txtEventFileDir, and AppState.ConfigFilePath. Picking or managing a config file reloads
' Data.SailInventory from it and refills the sail list boxes. Selecting sails in those boxes feeds
' UpdateSailList once the form has loaded, and managing sails rebuilds Data.SailList from the same
' selection before writing the inventory back to the config file. Errors go either to
' ErrorHandler's message box or to epErrorProvider icons beside the matching labels.
Option Explicit On

Imports AppCore
Imports CommonFilesPerf
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports System.IO

Partial Public Class frmStartup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows dlgBoatDaySettings, then applies the user's choices to Data and to the file at
    ''' DestConfigFilePath. Cancel and confirm both return True, so the Boolean does not tell the
    ''' caller which button was used. SourceConfigFilePath is not read here. sBoatDayConfig is
    ''' passed to the dialog's Initialize along with the current day, opponents, inventory and
    ''' selected config.
    ''' </summary>
    Private Function EditBoatDayConfig(ByVal SourceConfigFilePath As String, ByVal DestConfigFilePath As String, ByVal sBoatDayConfig As String) As Boolean

        Dim dlgBoatDaySettings As dlgBoatDaySettings

        ErrorHandler.Message("Choose Boat Day Config ...", clErrorHandling.MessageTypeEnum.Standard)

        dlgBoatDaySettings = New dlgBoatDaySettings
        dlgBoatDaySettings.Initialize(Data.BoatDay, ErrorHandler, Data.Opponents, Data.BoatDayConfig.dcBoatDayConfigInventory, Data.BoatDayConfig.dcBoatDayConfig, True, sBoatDayConfig, False)
        dlgBoatDaySettings.StartPosition = FormStartPosition.CenterScreen
        Select Case dlgBoatDaySettings.ShowDialog

            ' On cancel Data is left exactly as it was.
            Case DialogResult.Cancel
                dlgBoatDaySettings.Dispose()
                Return True

            Case Else
                Dim htBoatDayConfigInventory As Dictionary(Of String, String())
                Dim bRet As Boolean
                Dim errMsg As String
                Dim deleteErrMsg As String
                Dim bSucess As Boolean
                Dim Config As String
                Dim BoatDay As clBoatDay

                'Set the BoatDayConfiguration and Upload it into the Config File 

                htBoatDayConfigInventory = dlgBoatDaySettings.BoatDayConfigInventory
                ' The inventory is written only when the dialog's copy differs from the one
                ' already held, so an unchanged inventory causes no file write.
                bRet = Data.BoatDayConfig.EqualTo_BoatDayConfigInventory(htBoatDayConfigInventory)
                If Not bRet Then
                    Me.Data.BoatDayConfig.dcBoatDayConfigInventory = htBoatDayConfigInventory
                    errMsg = ""
                    deleteErrMsg = ""
                    ' The existing boat-day config section is removed before saving, so the save
                    ' writes one fresh section rather than adding to the old one. deleteErrMsg is
                    ' filled but not reported, and only a failed save produces a message.
                    Data.DeleteBoatDayConfigFromXMLFile(DestConfigFilePath, deleteErrMsg)
                    bSucess = Data.SaveBoatDayConfigToConfigFile(DestConfigFilePath, Data.BoatDayConfig.dcBoatDayConfigInventory, errMsg)
                    If Not bSucess Then
                        ErrorHandler.Message("Unable to save Boat Day Config: " & errMsg, clErrorHandling.MessageTypeEnum.ErrorMsg)
                    End If
                End If

                'Set the BoatDayConfig

                Me.Data.BoatDayConfig.dcBoatDayConfig = dlgBoatDaySettings.BoatDayConfig
                ' Rebuilds the summary text from scratch as key/value pairs separated by spaces.
                ' For example, a config of {K1: V1, K2: V2} gives "K1 V1 K2 V2". A Nothing or
                ' empty config leaves the box blank.
                txtSelBoatDayConfig.Text = ""
                If Not IsNothing(Me.Data.BoatDayConfig.dcBoatDayConfig) Then
                    If Me.Data.BoatDayConfig.dcBoatDayConfig.Count > 0 Then
                        For Each Config In Me.Data.BoatDayConfig.dcBoatDayConfig.Keys
                            Me.txtSelBoatDayConfig.Text = Me.txtSelBoatDayConfig.Text & IIf(Me.txtSelBoatDayConfig.Text = "", "", " ") & Config & " " & Me.Data.BoatDayConfig.dcBoatDayConfig.Item(Config)
                        Next
                    End If
                End If

                'set the BoatDay
                BoatDay = dlgBoatDaySettings.BoatDay
                dlgBoatDaySettings.Dispose()
                ' Fields are copied one by one onto the existing Data.BoatDay rather than swapping
                ' in the dialog's object. Anything else holding a reference to Data.BoatDay
                ' therefore sees the new values, and fields not listed here keep their old values.
                Me.Data.BoatDay.ConfigNum = BoatDay.ConfigNum
                Me.Data.BoatDay.Location = BoatDay.Location
                Me.Data.BoatDay.CrewWeight = BoatDay.CrewWeight
                Me.Data.BoatDay.ExtraWeight = BoatDay.ExtraWeight
                Me.Data.BoatDay.DayType = BoatDay.DayType
                Me.Data.BoatDay.BoatDayDescription = BoatDay.BoatDayDescription

                ErrorHandler.Message("       Preferences Saved.", clErrorHandling.MessageTypeEnum.Nothing_)
                dlgBoatDaySettings.Close()
                dlgBoatDaySettings.Dispose()

                Try
                    ' A failure setting the sail list's config number is dropped silently so the
                    ' phase update below still runs.
                    Me.Data.SailList.ConfigNum = Me.Data.BoatDay.ConfigNum
                Catch ex As Exception
                End Try

                If Me.Data.HasPhases Then
                    ErrorHandler.Message("Updating all phases because of change in Day Type setting ...", clErrorHandling.MessageTypeEnum.Nothing_)

                    Dim i As Integer
                    ' Walks every element of Ph from index 0 to UBound. Each phase gets the day's
                    ' config number, and its HeavyWeatherStart and HeavyAir flags are set to match
                    ' the day's HeavyWeatherStarts and HeavyAirDay types, turning each flag on or
                    ' off.
                    For i = 0 To UBound(Me.Data.Phases.Ph)

                        Me.Data.Phases.Ph(i).ConfigNum = Me.Data.BoatDay.ConfigNum
                        If Me.Data.BoatDay.HasDayType(DayTypeEnum.HeavyWeatherStarts) Then
                            Me.Data.Phases.Ph(i).HasPhaseType(PhaseTypeEnum.HeavyWeatherStart) = True
                        End If
                        If Not Me.Data.BoatDay.HasDayType(DayTypeEnum.HeavyWeatherStarts) Then
                            Me.Data.Phases.Ph(i).HasPhaseType(PhaseTypeEnum.HeavyWeatherStart) = False
                        End If

                        If Me.Data.BoatDay.HasDayType(DayTypeEnum.HeavyAirDay) Then
                            Me.Data.Phases.Ph(i).HasPhaseType(PhaseTypeEnum.HeavyAir) = True
                        End If
                        If Not Me.Data.BoatDay.HasDayType(DayTypeEnum.HeavyAirDay) Then
                            Me.Data.Phases.Ph(i).HasPhaseType(PhaseTypeEnum.HeavyAir) = False
                        End If

                        ' Re-checks the phase against the current inventory, data points, events
                        ' and day, using the updated flags and NormalPhaseLength.
                        Me.Data.Phases.Ph(i).CheckPhase(Me.Data.SailInventory, Me.Data.DataPoints, Me.Data.Events, Me.Data.BoatDay, True, Me.Data.NormalPhaseLength)
                    Next

                End If

                ErrorHandler.Message("Boat Day Configuration complete.", clErrorHandling.MessageTypeEnum.Nothing_)
                Return True

        End Select

    End Function

    ''' <summary>
    ''' Loads boat-day parameters and daily comments from a chosen event file, then offers to load
    ''' the sail list from the same file. The file dialog starts in the event folder if it exists,
    ''' otherwise in the user's documents folder.
    ''' </summary>
    Private Sub OnImportBoatDayClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadEventFile.Click

        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = "Event Files (*.xml)|*.xml|All Files (*.*)|*.*"

        If Directory.Exists(txtEventFileDir.Text) Then
            ofdOpenFile.InitialDirectory = txtEventFileDir.Text
        Else
            ofdOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If
        ofdOpenFile.FileName = ""
        ofdOpenFile.Title = "Select Event File to Load"

        '  Select event file to load
        If ofdOpenFile.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If

        '  Open event file and load boat day parameters and settings
        Dim EventFileName As String = ofdOpenFile.FileName
        epErrorProvider.Clear()
        Dim EventFileMsg As String = ""
        epErrorProvider.SetIconAlignment(Me.lblBoatName, ErrorIconAlignment.MiddleLeft)
        ' Clears any earlier error text on the boat-name label. The catch block below sets it
        ' again if reading fails.
        epErrorProvider.SetError(Me.lblBoatName, "")


        'Open and set BoatDay

        If File.Exists(EventFileName) Then
            Try
                ' Unlike EditBoatDayConfig, this replaces the whole Data.BoatDay object with the
                ' one read from the file; a file that can't be read keeps the day there was.
                Data.BoatDay = If(Me.Data.ReadBoatDayParametersFromXMLFile(EventFileName, EventFileMsg), Data.BoatDay)
                ' Shows the values just read, or the kept day, in the form's boat-day inputs.
                RefreshBoatDayInputs()

                If EventFileMsg <> "" Then
                    ErrorHandler.Message("       Errors while reading boat day parameters:", clErrorHandling.MessageTypeEnum.Nothing_)
                    ErrorHandler.Message(EventFileMsg, clErrorHandling.MessageTypeEnum.Nothing_)
                End If

                'Read daily comments
                Data.BoatDay.DailyComments.ReadDailyCommentsFromXMLFile(EventFileName, EventFileMsg)
                If EventFileMsg <> "" Then
                    ErrorHandler.Message("       Errors while reading daily comments:", clErrorHandling.MessageTypeEnum.Nothing_)
                    ErrorHandler.Message(EventFileMsg, clErrorHandling.MessageTypeEnum.Nothing_)
                End If

                Dim msgButton As MsgBoxResult
                msgButton = MsgBox("Load Sail List from Event file?", MsgBoxStyle.YesNo)
                ' Answering No ends the import here, but the parameters and comments already
                ' loaded stay in Data.
                If msgButton = MsgBoxResult.No Then
                    Exit Sub
                End If

                ' Talk user through Sail Inventory and what they have on board (create "SailList" from "SailInventory")
                Call LoadSailListFromEventFile(EventFileName)

            Catch ex As Exception
                ' Any exception during the import is reported in the message box. The boat-name
                ' label is flagged with whatever EventFileMsg held when the exception was thrown.
                ErrorHandler.Message("An error occurred while reading the Event file", clErrorHandling.MessageTypeEnum.Nothing_)
                ErrorHandler.Message(ex.Message, clErrorHandling.MessageTypeEnum.Nothing_)
                epErrorProvider.SetIconAlignment(Me.lblBoatName, ErrorIconAlignment.MiddleLeft)
                epErrorProvider.SetError(Me.lblBoatName, EventFileMsg)
            End Try
        End If

    End Sub

#Region "Configuration Setup"

    ''' <summary>
    ''' Select configuration file
    ''' </summary>
    Private Sub OnBrowseConfigFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseConfigFile.Click

        ' Lets the user pick a configuration file, stores its path, and optionally reloads the
        ' sail inventory from it into the list boxes.
        Dim errMsg As String

        epErrorProvider.Clear()
        epErrorProvider.SetIconAlignment(Me.lblConfigFile, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(Me.lblEvFolder, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(Me.lblBoatName, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(Me.lblSelectSails, ErrorIconAlignment.MiddleRight)

        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = "Event Files (*.xml)|*.xml|All Files (*.*)|*.*"
        ' The dialog opens in the current config file's folder when that file still exists,
        ' otherwise in the user's documents folder.
        If File.Exists(Me.txtConfigFilePath.Text) Then
            ofdOpenFile.InitialDirectory = Path.GetDirectoryName(Me.txtConfigFilePath.Text)
        Else
            ofdOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If
        ofdOpenFile.Title = "Select Configuration File"

        '  Select configuration file
        If ofdOpenFile.ShowDialog() = DialogResult.Cancel Then
            ' A cancel keeps the old path and only flags the label when that old path no longer
            ' points to a file.
            If Not File.Exists(Me.txtConfigFilePath.Text) Then
                epErrorProvider.SetError(lblConfigFile, "Cannot locate selected configuration file.")
            End If
            Exit Sub
        End If

        '  Store configuration file name 
        Me.txtConfigFilePath.Text = ofdOpenFile.FileName
        ' AppState.ConfigFilePath is kept equal to the config path, both here and after the config
        ' file manager closes.
        AppState.ConfigFilePath = Me.txtConfigFilePath.Text

        epErrorProvider.SetError(Me.lblSelectSails, "")

        'Read sail list from Sail inventory

        Dim msgButton As MsgBoxResult

        msgButton = MsgBox("Load Sail Inventory from " & vbCrLf & "configuration file?", MsgBoxStyle.YesNo)
        If msgButton = MsgBoxResult.No Then
            Exit Sub
        End If

        errMsg = ""
        ' errMsg is not cleared after this read. A message from the read or from
        ' freshStart_SailInventory therefore leaves it non-empty, which sends the lists to
        ' ClearSailListBoxes and flags lblSelectSails.
        Data.SailInventory.ReadSailInventoryFromXMLFile(Me.txtConfigFilePath.Text, False, Data.SailTypes, errMsg)
        If errMsg <> "" Then
            epErrorProvider.SetError(lblConfigFile, errMsg)
        End If

        freshStart_SailInventory(Data.SailInventory, errMsg)

        If errMsg = "" Then
            FillSailListBoxes()
        Else
            ClearSailListBoxes()
            epErrorProvider.SetError(lblSelectSails, errMsg)
        End If
    End Sub

    ''' <summary>
    ''' Select event files directory
    ''' </summary>
    Private Sub OnBrowseEventFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseEventDir.Click

        ' Sets the event-file folder. It tries clCustOpenFolderDialog first and falls back to the
        ' standard FolderBrowserDialog only if the custom dialog throws.
        epErrorProvider.Clear()
        epErrorProvider.SetIconAlignment(Me.lblConfigFile, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(Me.lblEvFolder, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(Me.lblBoatName, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(Me.lblSelectSails, ErrorIconAlignment.MiddleRight)
        epErrorProvider.SetError(Me.lblEvFolder, "")

        '*****************************************************************************************
        'Try newer browser when working on a server:
        Try
            Dim fbdFolderBrowserNew As New clCustOpenFolderDialog
            If (Me.txtEventFileDir.Text <> "") AndAlso Directory.Exists(Me.txtEventFileDir.Text) Then fbdFolderBrowserNew.InitialFolder = Me.txtEventFileDir.Text

            If fbdFolderBrowserNew.ShowDialog(Me) = DialogResult.Cancel Then
                Exit Sub
            End If

            Me.txtEventFileDir.Text = fbdFolderBrowserNew.Folder

            ' After either a cancel or a pick from the custom dialog, the handler exits without
            ' reaching the fallback dialog below.
            SetConfigPath()
            Exit Sub

        Catch ex As Exception
            'ignore
        End Try
        '*****************************************************************************************


        If Directory.Exists(Me.txtEventFileDir.Text) Then
            Me.fbdFolderBrowserDialog.SelectedPath = Me.txtEventFileDir.Text
        Else
            Me.fbdFolderBrowserDialog.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        Me.fbdFolderBrowserDialog.ShowNewFolderButton = True
        ' The result of the fallback dialog is not checked. The path it holds afterwards is used
        ' whether the user confirmed or cancelled, and it was pre-filled above, so it is normally
        ' non-empty.
        Me.fbdFolderBrowserDialog.ShowDialog()

        If Me.fbdFolderBrowserDialog.SelectedPath = "" Then
            epErrorProvider.SetIconAlignment(Me.lblEvFolder, ErrorIconAlignment.MiddleLeft)
            epErrorProvider.SetError(Me.lblEvFolder, "No valid file path was selected to store Event files.")
        Else
            Me.txtEventFileDir.Text = Me.fbdFolderBrowserDialog.SelectedPath
            SetConfigPath()
        End If
    End Sub

    ''' <summary>
    ''' Open the configuration file manager
    ''' </summary>
    Private Sub OnManageConfigFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigFileManager.Click

        ' Opens the shared configuration file manager on the current config file, or on a default
        ' name and folder when that file is missing. It then takes back whatever file the manager
        ' ends on and reloads the sail inventory from it.
        Dim ConfigFileManagerForm As New CommonFilesPerf.frmConfigFileManager(Icon)
        epErrorProvider.Clear()
        epErrorProvider.SetIconAlignment(Me.lblConfigFile, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(Me.lblEvFolder, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(Me.lblBoatName, ErrorIconAlignment.MiddleLeft)
        epErrorProvider.SetIconAlignment(Me.lblSelectSails, ErrorIconAlignment.MiddleRight)

        Dim defaultDirectoryPath As String
        If File.Exists(Me.txtConfigFilePath.Text) Then
            defaultDirectoryPath = Path.GetDirectoryName(Me.txtConfigFilePath.Text)
        Else
            ' With no existing config file, the default folder is Personal\My
            ' Documents\Configuration Files, and both levels are created if missing. Because
            ' Directory.CreateDirectory also creates parent folders, the two checks simply build
            ' the path one level at a time.
            defaultDirectoryPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal).ToString
            If Not Directory.Exists(defaultDirectoryPath & "\My Documents") Then
                Dim newDirectory As DirectoryInfo = Directory.CreateDirectory(defaultDirectoryPath & "\My Documents")
            End If
            defaultDirectoryPath &= "\My Documents"

            If Not Directory.Exists(defaultDirectoryPath & "\Configuration Files") Then
                Directory.CreateDirectory(defaultDirectoryPath & "\Configuration Files")
            End If
            defaultDirectoryPath &= "\Configuration Files"

        End If

        Dim defaultConfigFileName As String
        If File.Exists(Me.txtConfigFilePath.Text) Then
            defaultConfigFileName = Path.GetFileName(Me.txtConfigFilePath.Text)
        Else
            ' With a boat name, the default file name is the boat name, then
            ' default_Onboard_Configuration_File_Name_Ext, then default_File_Name. Without a boat
            ' name, it is default_File_Name alone.
            defaultConfigFileName = IIf(Me.txtBoatName.Text <> "", Me.txtBoatName.Text & default_Onboard_Configuration_File_Name_Ext, "") & default_File_Name
        End If

        ConfigFileManagerForm.bDebug = False
        If File.Exists(Me.txtConfigFilePath.Text) Then
            ' An existing file is passed as a full path with an empty folder. Otherwise the name
            ' and folder are passed separately.
            ConfigFileManagerForm.Initialize_OnboardAssistant(Me.txtConfigFilePath.Text, "", False, AppState.LastSentMessage, ErrorHandler)
        Else
            ConfigFileManagerForm.Initialize_OnboardAssistant(defaultConfigFileName, defaultDirectoryPath, False, AppState.LastSentMessage, ErrorHandler)
        End If

        ConfigFileManagerForm.ShowDialog()

        ' ErrorHandler was handed to the manager, so it is pointed back at this form's message box
        ' before any further messages are written.
        ErrorHandler.SetTextBox(Me.txtMessage)

        '**********************************
        Me.txtConfigFilePath.Text = ConfigFileManagerForm.ConfigFileName
        AppState.ConfigFilePath = Me.txtConfigFilePath.Text

        ConfigFileManagerForm.Dispose()


        'talk user through Sail Inventory and what they have on board (create "SailList" from "SailInventory")
        Dim errMsg As String = ""
        ' The inventory is always reloaded after the manager closes, even if the user changed
        ' nothing. Errors are shown the same way as in OnBrowseConfigFileClick.
        Data.SailInventory.ReadSailInventoryFromXMLFile(Me.txtConfigFilePath.Text, False, Data.SailTypes, errMsg)
        If errMsg <> "" Then
            epErrorProvider.SetError(lblConfigFile, errMsg)
        End If

        freshStart_SailInventory(Data.SailInventory, errMsg)

        If errMsg = "" Then
            FillSailListBoxes()
        Else
            ClearSailListBoxes()
            epErrorProvider.SetError(lblSelectSails, errMsg)
        End If
    End Sub

    ''' <summary>
    ''' Handles clicking on sails listboxes.
    ''' If user changes, then update the "sailList" associated with our dataset
    ''' </summary>
    Private Sub OnSailSelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsbMainsails.SelectedIndexChanged, lsbHeadsails.SelectedIndexChanged, lsbSpins.SelectedIndexChanged
        ' Setting a selection in code also raises SelectedIndexChanged. This guard stops
        ' UpdateSailList from running while the form is still loading and the list boxes are being
        ' filled.
        If Not _isLoaded Then
            Exit Sub
        End If
        Call UpdateSailList()
    End Sub

#End Region

#Region "Deselect All Sails"

    ''' <summary>
    ''' Each SetSelected call raises SelectedIndexChanged, so after loading, clearing boxes of 4, 5
    ''' and 3 items triggers OnSailSelectionChanged, and with it UpdateSailList, 12 times.
    ''' </summary>
    Private Sub OnClearSailSelectionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnselectAllSails.Click
        Dim i As Integer
        If Me.lsbMainsails.Items.Count > 0 Then
            For i = 0 To Me.lsbMainsails.Items.Count - 1
                Me.lsbMainsails.SetSelected(i, False)
            Next i
        End If
        If Me.lsbHeadsails.Items.Count > 0 Then
            For i = 0 To Me.lsbHeadsails.Items.Count - 1
                Me.lsbHeadsails.SetSelected(i, False)
            Next i
        End If
        If Me.lsbSpins.Items.Count > 0 Then
            For i = 0 To Me.lsbSpins.Items.Count - 1
                Me.lsbSpins.SetSelected(i, False)
            Next i
        End If
    End Sub

#End Region

#Region "Select All Sails"

    ''' <summary>
    ''' As with clearing, every SetSelected call fires OnSailSelectionChanged, so UpdateSailList
    ''' runs once per item across the three list boxes.
    ''' </summary>
    Private Sub OnSelectAllSailsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAllSails.Click
        Dim i As Integer
        If Me.lsbMainsails.Items.Count > 0 Then
            For i = 0 To Me.lsbMainsails.Items.Count - 1
                Me.lsbMainsails.SetSelected(i, True)
            Next i
        End If
        If Me.lsbHeadsails.Items.Count > 0 Then
            For i = 0 To Me.lsbHeadsails.Items.Count - 1
                Me.lsbHeadsails.SetSelected(i, True)
            Next i
        End If
        If Me.lsbSpins.Items.Count > 0 Then
            For i = 0 To Me.lsbSpins.Items.Count - 1
                Me.lsbSpins.SetSelected(i, True)
            Next i
        End If
    End Sub

#End Region

#Region "Load Sail List From Event File"
    ''' <summary>
    ''' Check Event File for Sail List already loaded by user and what they have onboard
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnLoadSailListFromEventFileClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadSailListFromEventFile.Click

        ' Asks for an event file, starting in the event folder when it exists, and hands the
        ' chosen path to LoadSailListFromEventFile.
        Dim EventFileName As String

        ofdOpenFile.Title = "Select Event File to Load the Sail List From ..."
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = "Event Files (*.xml)|*.xml|All Files (*.*)|*.*"

        If Directory.Exists(Me.txtEventFileDir.Text) Then
            ofdOpenFile.InitialDirectory = Me.txtEventFileDir.Text
        Else
            ofdOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        ofdOpenFile.FileName = ""
        If ofdOpenFile.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If

        EventFileName = ofdOpenFile.FileName
        LoadSailListFromEventFile(EventFileName)

    End Sub

#End Region

#Region "Load Daily Comments From Event File"
    ''' <summary>
    ''' Read Daily Comments from Event File
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnReadDailyCommentsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadDailyCommentsFromEventFile.Click

        ' Reads only the daily comments from a chosen event file into Data.BoatDay.DailyComments.
        ofdOpenFile.Title = "Select Event File to Load the Sail List From ..."
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = "Event Files (*.xml)|*.xml|All Files (*.*)|*.*"

        If Directory.Exists(Me.txtEventFileDir.Text) Then
            ofdOpenFile.InitialDirectory = Me.txtEventFileDir.Text
        Else
            ofdOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If

        ofdOpenFile.FileName = ""
        If ofdOpenFile.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If

        Dim tmpMsg As String = ""
        Data.BoatDay.DailyComments.ReadDailyCommentsFromXMLFile(ofdOpenFile.FileName, tmpMsg)
        ' After the read, the boat name and date are overwritten with the current day's, so the
        ' comments are tied to the loaded day whatever the file contained.
        Data.BoatDay.DailyComments.BoatName = Data.BoatDay.BoatName
        Data.BoatDay.DailyComments.dtDate = Data.BoatDay.dtDate
        If tmpMsg <> "" Then
            ErrorHandler.Message("       Errors while reading daily comments:", clErrorHandling.MessageTypeEnum.Nothing_)
            ErrorHandler.Message(tmpMsg, clErrorHandling.MessageTypeEnum.Nothing_)
        Else
            ErrorHandler.Message("Daily Comments successfully loaded.", clErrorHandling.MessageTypeEnum.Comment)
        End If

    End Sub

#End Region

#Region "Manage Sails"

    ''' <summary>
    ''' Rebuilds Data.SailList from the current list-box selection, lets the user edit the list and
    ''' inventory in frmManageSails, and on OK adopts both and writes the inventory to the config
    ''' file.
    ''' </summary>
    Private Sub OnManageSailsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManageSails.Click


        Dim ManageSailsForm As frmManageSails, dlgResult As DialogResult
        Dim errMsg As String
        Dim Sails() As String = {}
        Dim i As Integer

        ErrorHandler.Message("Add/Remove Sails from Sail Inventory ...", clErrorHandling.MessageTypeEnum.Standard)

        ManageSailsForm = New frmManageSails
        Call SetConfigPath()

        'update Sail List

        'start a new Sail List (Sail Inventory, by contrast, may be reinflated from a Config File)
        Data.SailList = New CommonFilesPerf.PerformanceObjects.clSailList
        ' Data.SailList is replaced before the dialog opens, so a cancel still leaves the list
        ' rebuilt from the list boxes, not the one held before.
        Me.txtSelectedSails.Text = ""

        'reinflate Sail List from the ListBoxes
        Sails = GetSelectedSailsFromListBoxes()
        If Not IsNothing(Sails) Then
            For i = 0 To UBound(Sails)
                ' Names are joined with gsSailDelimiter, as Done and the next start read them.
                Me.txtSelectedSails.Text = Me.txtSelectedSails.Text & IIf(Me.txtSelectedSails.Text = "", "", gsSailDelimiter).ToString & Sails(i)
                ' Each selected name is looked up in the inventory. For example, a selection of
                ' {"A", "B"} adds the inventory's sails A and B and shows "A" & gsSailDelimiter &
                ' "B" in the text box.
                Data.SailList.AddSail(Data.SailInventory.GetSail(Sails(i)))
            Next
        End If
        ' An empty color dictionary is passed. The sail browsing folder is taken from the folder
        ' of Data.EventsFilePath.
        ManageSailsForm.Initialize(Data.SailList, Data.SailInventory, False, New Dictionary(Of String, System.Drawing.Color), Me.Data.SailTypes, Data.BoatDay.BoatName, Data.Events.GetDayStartTime, Data.Events.GetDayStopTime, Path.GetDirectoryName(Me.Data.EventsFilePath), ErrorHandler)

        dlgResult = ManageSailsForm.ShowDialog

        If dlgResult = Windows.Forms.DialogResult.Cancel Then
            ErrorHandler.SetTextBox(Me.txtMessage)
            ManageSailsForm.Dispose()
            Exit Sub
        Else
            ErrorHandler.SetTextBox(Me.txtMessage)
            ' The dialog's list and inventory replace Data's. Each is stamped with the current
            ' boat name and date and marked loaded, so later saves and displays treat them as
            ' belonging to this day.
            Data.SailList = ManageSailsForm.SailList
            Data.SailList.BoatName = Data.BoatDay.BoatName
            Data.SailList.dtDate = Data.BoatDay.dtDate
            Data.SailList.bLoaded = True

            Data.SailInventory = ManageSailsForm.SailInventory
            Data.SailInventory.BoatName = Data.BoatDay.BoatName
            Data.SailInventory.dtDate = Data.BoatDay.dtDate
            Data.SailInventory.bLoaded = True

            errMsg = ""
            ' errMsg is cleared before each freshStart call and not read afterwards, so messages
            ' from these two calls are not shown.
            freshStart_SailInventory(Data.SailInventory, errMsg)
            errMsg = ""
            freshStart_SailList(Data.SailList.AllSailNames, errMsg)

            'Write Sail Inventory
            Dim configFileName As String
            Dim configfile As New clConfigFile
            errMsg = ""
            configFileName = txtConfigFilePath.Text
            ' The inventory is saved to whatever path txtConfigFilePath currently holds. A failure
            ' is reported as an error message but does not undo the changes already made in Data.
            configfile.SaveSailInventoryToConfigFile(configFileName, Data.SailInventory.AllSails, errMsg)
            If errMsg <> "" Then
                ErrorHandler.Message("Unable to save Sail Inventory: " & errMsg, clErrorHandling.MessageTypeEnum.ErrorMsg)
            End If

            ManageSailsForm.Dispose()
            SetConfigPath()

        End If
    End Sub
#End Region

#Region "Open Event FileFolder"
    ''' <summary>
    ''' Opens the event folder in the system file explorer. A missing folder is reported as a
    ''' warning instead of being attempted, and any exception from OpenExplorer is caught and
    ''' reported as a warning too.
    ''' </summary>
    Private Sub OnOpenEventFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenEventFileFolder.Click
        If Not Directory.Exists(Me.txtEventFileDir.Text) Then
            Me.ErrorHandler.Message("No Event File folder has been set. Please select an Event File Folder.", clErrorHandling.MessageTypeEnum.Warning)
            Exit Sub
        End If
        Try
            OpenExplorer(Me.txtEventFileDir.Text)
        Catch ex As Exception
            Me.ErrorHandler.Message("Error while opening Event File folder: " & ex.Message, clErrorHandling.MessageTypeEnum.Warning)
        End Try
    End Sub
#End Region

End Class
