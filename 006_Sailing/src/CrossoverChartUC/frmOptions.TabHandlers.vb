' Handles user actions on the options form's tabs: choosing, converting and test-reading boat
' polar files, picking a background image, editing live-source settings, choosing an extra
' variable table, and changing chart axis ranges. Most handlers do little lasting work themselves.
' They set change flags such as PolarSettingsChanged, colour a Test Read button Salmon until a
' file has been checked, or raise events that carry new ranges or image commands. Handlers guarded
' by bInit do nothing while that flag is True. Polar text from the two converter dialogs is parsed
' into a clPolar, initialised and saved as a .plr file, and from then on it is handled like a
' browsed file of that type.
Option Explicit On
Option Infer Off

Imports System.IO
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel

Imports CrossoverChartUC.modCrossoverChartUtilities

Namespace CrossoverChartUC
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members carry explicit numeric values, so a source can be converted to and from its integer
    ''' form without depending on declaration order.
    ''' </summary>
    Public Enum LiveDataSourceEnum
        None = 0
        Expedition = 1
        DfWX = 2
        Bravo = 3
        Demo = 4
    End Enum

    ''' <summary>
    ''' Only Chart is numbered, and the next members count up from it: Live 1, BackgroundImage 2,
    ''' Polar 3, OtherVariable 4, Options 5. The later aliases reuse those values, so for example
    ''' Boat and Polar compare equal.
    ''' </summary>
    Public Enum TabEnum
        Chart = 0
        Live
        BackgroundImage
        Polar
        OtherVariable
        Options
        ' The names the host window (005) opens the tabs by: the polar tab (also to load the boat's
        ' polar), the live-source tab and the misc options tab.
        eTab_Polars = Polar
        ''' <summary>
        ''' Boat shares the value 3 with Polar and eTab_Polars, so a Select Case on any of these
        ''' names matches the same tab.
        ''' </summary>
        Boat = Polar
        eTab_LiveSource = Live
        eTab_Options = Options
    End Enum

    ''' <summary>
    ''' Each range delegate carries a minimum and a maximum; the numC_ handlers below raise them
    ''' only when the minimum is strictly below the maximum.
    ''' </summary>
    Public Delegate Sub TWSRangeChangedEventHandler(TWSMin As Double, TWSMax As Double)
    Public Delegate Sub TWARangeChangedEventHandler(TWAMin As Double, TWAMax As Double)
    Public Delegate Sub AWSRangeChangedEventHandler(AWSMin As Double, AWSMax As Double)
    Public Delegate Sub AWARangeChangedEventHandler(AWAMin As Double, AWAMax As Double)
    ''' <summary>
    ''' Carries only an upper bound, raised for every change of numC_PolarTWSRange with no range
    ''' check.
    ''' </summary>
    Public Delegate Sub PolarTWSRangeChangedEventHandler(TWSMax As Double)

    ''' <summary>
    ''' Parameterless: the listener decides what to clear or reload from the form's image fields.
    ''' </summary>
    Public Delegate Sub ClearBackgroundImageEventHandler()
    Public Delegate Sub LoadBackgroundImageEventHandler()

    ''' <summary>
    ''' Re-applies the background image settings by raising LoadBackgroundImage, then returns the
    ''' Apply button to the normal control colour.
    ''' </summary>
    Private Sub btnB_Apply_Click(sender As Object, e As EventArgs) Handles btnB_Apply.Click

        ' Never assigned in this method, so it enters CheckControls holding Chart (0).
        Dim Tab As frmOptions.TabEnum
        Dim res As Boolean

        '-------------------------------------------------------------------------------------------------------
        'Check errors and exit if any
        '-------------------------------------------------------------------------------------------------------
        res = CheckControls(Tab)
        ' Aborts only when Tab equals BackgroundImage after CheckControls; otherwise the load
        ' event fires.
        If Tab = TabEnum.BackgroundImage Then Exit Sub

        RaiseEvent LoadBackgroundImage()

        ' Resetting the colour shows that the current settings have been applied.
        btnB_Apply.BackColor = System.Drawing.SystemColors.Control

    End Sub
    ''' <summary>
    ''' Picks a background image and copies it to a fresh file in AppDataFolder, recorded in
    ''' txtB_ImagePath_m, while txtB_ImagePath keeps the source path; then asks listeners to load
    ''' it.
    ''' </summary>
    Private Sub btnB_BrowseImage_Click(sender As Object, e As EventArgs) Handles btnB_BrowseImage.Click

        Dim Tab As frmOptions.TabEnum
        Dim res As Boolean
        Dim img As System.Drawing.Image

        '-------------------------------------------------------------------------------------------------------
        'Check errors and exit if any
        '-------------------------------------------------------------------------------------------------------
        res = CheckControls(Tab)
        If Tab = TabEnum.BackgroundImage Then Exit Sub

        ' Runs before the new copy is made, so the copy about to be created is not removed along
        ' with the old ones.
        CleanUpBackgroundImageTempFiles(AppDataFolder)

        '-------------------------------------------------------------------------------------------------------
        'Use demo background image if in demo mode
        '-------------------------------------------------------------------------------------------------------
        If bDEMO Then

            MsgBox("Loading DEMO background image.", MsgBoxStyle.Information, "DEMO MODE")

            'Copy demo background image from the .exe to the AppData folder, save it as "jpeg" to ensure it will load properly in the chart
            Try
                ' The fixed demo file name is overwritten each time; deleting it first keeps Save
                ' from meeting an existing file.
                If File.Exists(AppDataFolder & "\DemoBackgroundImage.jpg") Then File.Delete(AppDataFolder & "\DemoBackgroundImage.jpg")
                img = My.Resources.DemoBackgroundImage
                img.Save(AppDataFolder & "\DemoBackgroundImage.jpg")
                ' Disposing releases the resource image once it is on disk; only the file copies
                ' are used afterwards.
                img.Dispose()
                img = Nothing

                ' The chart works on the fresh copy, while the demo file itself stays as the
                ' source shown in txtB_ImagePath.
                txtB_ImagePath_m.Text = GetUnusedJpgFilePath(AppDataFolder, "bcgimg_m")
                File.Copy(AppDataFolder & "\DemoBackgroundImage.jpg", txtB_ImagePath_m.Text, True)

            Catch ex As Exception
                MsgBox("Error: invalid image file. Please select another one." + vbCrLf + ex.Message, MsgBoxStyle.Exclamation, "Background Image")
                ' Any failure in writing or copying stops here before txtB_ImagePath changes, so
                ' it still names the previous image.
                Exit Sub
            End Try

            txtB_ImagePath.Text = AppDataFolder & "\DemoBackgroundImage.jpg"

            '-------------------------------------------------------------------------------------------------------
            'Browse to select background image and generate modified version for use as background
            '-------------------------------------------------------------------------------------------------------
        Else

            ' Clearing FileName stops the dialog from opening with the previous selection; the
            ' filter lists the four raster extensions accepted.
            ofdOpenFile.FileName = ""
            ofdOpenFile.ReadOnlyChecked = True
            ofdOpenFile.Filter = "(*.jpg;*.png;*.gif;*.bmp)|*.jpg;*.png;*.gif;*.bmp"
            ofdOpenFile.Title = "Background Image"

            ' Path.GetDirectoryName can throw on text it cannot parse; the empty catch then leaves
            ' InitialDirectory as it was.
            Try
                If File.Exists(txtB_ImagePath.Text) Then
                    ofdOpenFile.InitialDirectory = Path.GetDirectoryName(txtB_ImagePath.Text)
                Else
                    ofdOpenFile.InitialDirectory = DefaultFolderPath
                End If
            Catch ex2 As Exception
            End Try

            ' Cancel leaves the current image, both path boxes and the chart untouched.
            If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

            'Clear background image
            RaiseEvent ClearBackgroundImage()

            ' Each pick gets a new unused "bcgimg_m" name, so a previous copy is not overwritten.
            txtB_ImagePath_m.Text = GetUnusedJpgFilePath(AppDataFolder, "bcgimg_m")
            Try
                ' If this copy fails, txtB_ImagePath still names the old source, but
                ' ClearBackgroundImage has already been raised.
                File.Copy(ofdOpenFile.FileName, txtB_ImagePath_m.Text, True)
            Catch ex As Exception
                MsgBox("Error: invalid image file. Please select another one." + vbCrLf + ex.Message, MsgBoxStyle.Exclamation, "Background Image")
                Exit Sub
            End Try

            ' The source path is stored only after the copy has succeeded.
            txtB_ImagePath.Text = ofdOpenFile.FileName

        End If

        ' Falls back to the first list entry when the text, minus any percent sign, is not
        ' numeric: "50%" becomes "50" and is kept, while "abc" resets the selection. The rotation
        ' box gets the same test without stripping a percent sign.
        If Not IsNumeric(cboB_Opacity.Text.Replace("%", "")) Then cboB_Opacity.SelectedIndex = 0
        If Not IsNumeric(cboB_RotateImage.Text) Then cboB_RotateImage.SelectedIndex = 0

        ' Raised on both the demo path and the browse path, after both combos hold numeric values.
        RaiseEvent LoadBackgroundImage()

    End Sub
    ''' <summary>
    ''' Only raises the clear event; the path text boxes keep their values.
    ''' </summary>
    Private Sub btnClearImage_Click(sender As Object, e As EventArgs) Handles btnB_ClearImage.Click

        RaiseEvent ClearBackgroundImage()
        Exit Sub

    End Sub
    ''' <summary>
    ''' Clears all error marks, re-runs the control checks with Chart as the tab argument, and marks
    ''' the live source settings as changed.
    ''' </summary>
    Private Sub rdbL_Source_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdbL_SourceBravo.CheckedChanged

        epErrorProvider.Clear()
        CheckControls(frmOptions.TabEnum.Chart)

        LiveSourceSettingsChanged = True

    End Sub
    ''' <summary>
    ''' Shared by the three track-point controls. It has no bInit guard, so UpdateLiveTrackHistory
    ''' also runs for changes made while initialising.
    ''' </summary>
    Private Sub numL_Point_ValueChanged(sender As Object, e As EventArgs) Handles numL_PointSize.ValueChanged, numL_MaxNumPoints.ValueChanged, numL_PointFreq.ValueChanged

        LiveSourceSettingsChanged = True

        UpdateLiveTrackHistory()

    End Sub
    ''' <summary>
    ''' Any key press counts as a change, even a navigation key that leaves the address text as it
    ''' was.
    ''' </summary>
    Private Sub txtBravoIP_KeyDown(sender As Object, e As KeyEventArgs) Handles txtBravoIP.KeyDown

        epErrorProvider.Clear()
        LiveSourceSettingsChanged = True

    End Sub
    Private Sub numBravoPort_ValueChanged(sender As Object, e As EventArgs) Handles numBravoPort.ValueChanged
        ' Unlike the address box, port changes are ignored while bInit is True.
        If bInit Then Exit Sub
        epErrorProvider.Clear()
        LiveSourceSettingsChanged = True
    End Sub
    ''' <summary>
    ''' Turning polar data on or off marks the polar and all three polar-line overlays as changed;
    ''' the labels flag is left alone.
    ''' </summary>
    Private Sub chkP_PolarData_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkP_PolarData.CheckedChanged

        If bInit Then Exit Sub

        PolarSettingsChanged = True
        DisplayPolarTargetLinesChanged = True
        DisplayPolarAwsLinesChanged = True
        DisplayPolarAwaLinesChanged = True

        ' The whole polar panel follows the check box, so its controls can be used only while
        ' polar data is on.
        pnlPolar.Enabled = chkP_PolarData.Checked

        If chkP_PolarData.Checked Then
            CheckControls(frmOptions.TabEnum.Chart)
            ' Only ever set to True here; unchecking the box does not disable gpAppWindGraphScale.
            gpAppWindGraphScale.Enabled = chkP_PolarData.Checked
        Else
            ' With polar data off there is nothing to test-read, so the Salmon hint and the error
            ' marks are removed.
            btnP_TestRead.BackColor = System.Drawing.SystemColors.Control
            epErrorProvider.Clear()
        End If

    End Sub
    Private Sub btnP_BrowsePolar_Click(sender As Object, e As EventArgs) Handles btnP_BrowsePolar.Click

        ' Drops the format menu just below the button; each menu item then routes to
        ' mnuOpenPolar_Click or to one of the converters.
        ctxMenuPolar.Show(sender, New Point(0, btnP_BrowsePolar.Height))

    End Sub
    ''' <summary>
    ''' One handler serves the four format menu items. The sender's identity selects the dialog
    ''' title and extension filter, and after a choice the same test writes the type string that
    ''' btnP_TestRead_Click later compares in upper case.
    ''' </summary>
    Private Sub mnuOpenPolar_Click(sender As Object, e As EventArgs) Handles mnuOpenPolar_Adrena.Click, mnuOpenPolar_Deckman.Click, mnuOpenPolar_Expedition.Click, mnuOpenPolar_SailingPerformance.Click

        ' Starts browsing in the folder of the current polar if that file exists, otherwise in
        ' DefaultFolderPath.
        If File.Exists(txtP_PolarFilePath.Text) Then
            ofdOpenFile.InitialDirectory = Path.GetDirectoryName(txtP_PolarFilePath.Text)
        Else
            ofdOpenFile.InitialDirectory = DefaultFolderPath
        End If

        ofdOpenFile.Multiselect = False
        ofdOpenFile.FileName = ""

        If sender Is mnuOpenPolar_Adrena Then
            ofdOpenFile.Title = "Select Adrena polar"
            ofdOpenFile.Filter = "Adrena polar|*.pol"
        ElseIf sender Is mnuOpenPolar_Deckman Then
            ofdOpenFile.Title = "Select Deckman polar"
            ofdOpenFile.Filter = " Deckman polar|*.d"
        ElseIf sender Is mnuOpenPolar_SailingPerformance Then
            ofdOpenFile.Title = "Select SailingPerf polar"
            ofdOpenFile.Filter = "SailingPerf polar|*.plr"
        ElseIf sender Is mnuOpenPolar_Expedition Then
            ofdOpenFile.Title = "Select Expedition polar"
            ofdOpenFile.Filter = "Expedition polar|*.txt"
        Else
            ' Reached only if the handler is wired to some other sender; no dialog has been shown
            ' yet.
            Exit Sub
        End If

        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        txtP_PolarFilePath.Text = ofdOpenFile.FileName

        If sender Is mnuOpenPolar_Adrena Then
            txtP_PolarFileType.Text = "Adrena"
        ElseIf sender Is mnuOpenPolar_Deckman Then
            txtP_PolarFileType.Text = "Deckman"
        ElseIf sender Is mnuOpenPolar_SailingPerformance Then
            txtP_PolarFileType.Text = "SailingPerformance"
        ElseIf sender Is mnuOpenPolar_Expedition Then
            txtP_PolarFileType.Text = "Expedition"
        Else
            Exit Sub
        End If

        ' Clears the file error mark and colours Test Read Salmon; that colour stays until a test
        ' read succeeds with no warning.
        epErrorProvider.SetError(lblP_PolarFile, "")
        btnP_TestRead.BackColor = System.Drawing.Color.Salmon
        PolarSettingsChanged = True

        'The polar changed --> update all polar settings
        DisplayPolarLabelsChanged = True
        DisplayPolarTargetLinesChanged = True
        DisplayPolarAwsLinesChanged = True
        DisplayPolarAwaLinesChanged = True

    End Sub
    ''' <summary>
    ''' Gets polar text from a web data dialog, parses it into a clPolar, completes its calculated
    ''' members and saves it as a .plr file. The polar tab then points at that file exactly as if it
    ''' had been browsed.
    ''' </summary>
    Private Sub mnuPolarOrc_Click(sender As Object, e As EventArgs) Handles mnuPolarOrc.Click

        Dim frm As CommonFilesUtil.dlgGetORCPolarDataFromWeb
        Dim PData As String
        Dim strError As String
        Dim Polar As CommonFilesUtil.JalneRel.clPolar
        Dim bKnots As Boolean
        Dim res As Boolean

        '======================================
        'Get polar text from http://orc.org/querypersons/servlet/plotdata
        'O K gets send back the string for the user to pick up.
        '======================================
        frm = New CommonFilesUtil.dlgGetORCPolarDataFromWeb
        frm.StartPosition = FormStartPosition.CenterScreen
        ' Cancel, or empty Data checked below, exits before any polar object is built.
        If frm.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        PData = frm.Data
        eh.Message("TRACE mnuPolarOrc_Click", clErrorHandling.MessageTypeEnum.OtherError)


        '======================================
        'Parse the polar text into clPolar class members:
        '- set up polar object
        '======================================
        If String.IsNullOrEmpty(PData) Then Exit Sub

        ' Quadratic interpolation is used for the in-memory polar; only the saved file is kept
        ' afterwards.
        Polar = New clPolar(InterpolationTypeEnum.Quadratic)

        '- parse and load data
        strError = ""
        ' bKnots starts False and is handed on to Initialize after parsing, so whatever the parser
        ' leaves in it decides the units used for the derived members.
        res = Polar.FromORCText(PData, bKnots, strError)
        If Not res Then
            eh.Message("ERROR while processing ORC polar data: " & vbCrLf & strError, clErrorHandling.MessageTypeEnum.Error)
            Exit Sub
        End If

        '- complete initialization of some of the non-loaded members
        res = Polar.Initialize(bKnots, True, Polar.TWS(UBound(Polar.TWS)), False, strError)
        ' The Initialize call above receives the last entry of Polar.TWS as filled by the parser;
        ' any failure it reports stops the process before the save dialog appears.
        If Not res Then
            eh.Message("ERROR while running calculations for ORC polar: " & vbCrLf & strError, clErrorHandling.MessageTypeEnum.Error)
            Exit Sub
        End If

        '======================================
        'Save data in SailingPerformance format
        '======================================
        sfdSaveFile.Title = "Save polar"
        ' The suggested name and filter fix the output to the .plr type, whatever the source
        ' format.
        sfdSaveFile.Filter = "(*.plr)|*.plr"
        sfdSaveFile.FileName = "polar.plr"
        ' Uses the same folder choice as browsing; the empty catch keeps the dialog's default when
        ' the current path cannot be parsed.
        Try
            If File.Exists(txtP_PolarFilePath.Text) Then
                sfdSaveFile.InitialDirectory = Path.GetDirectoryName(txtP_PolarFilePath.Text)
            Else
                sfdSaveFile.InitialDirectory = DefaultFolderPath
            End If
        Catch
        End Try
        If sfdSaveFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' An existing file is deleted first, so the saved polar never mixes with older content.
        If File.Exists(sfdSaveFile.FileName) Then File.Delete(sfdSaveFile.FileName)

        strError = ""
        ' On failure the polar tab keeps its previous file, type and flags.
        res = Polar.SaveAsSailingPerformancePolar(sfdSaveFile.FileName, strError)
        If Not res Then
            eh.Message("ERROR while saving ORC polar in SailingPerformance format:" & vbCrLf & strError, clErrorHandling.MessageTypeEnum.Error)
            Exit Sub
        End If

        '======================================
        'Update info about current polar file
        '======================================
        txtP_PolarFilePath.Text = sfdSaveFile.FileName
        ' Must match the upper-case test in btnP_TestRead_Click so that the new file is test-read
        ' with the matching reader.
        txtP_PolarFileType.Text = "SailingPerformance"

        epErrorProvider.SetError(lblP_PolarFile, "")
        ' Marks the new file as not yet test-read, the same way a browsed file is marked.
        btnP_TestRead.BackColor = System.Drawing.Color.Salmon
        PolarSettingsChanged = True

        'The polar changed --> update all polar settings
        DisplayPolarLabelsChanged = True
        DisplayPolarTargetLinesChanged = True
        DisplayPolarAwsLinesChanged = True
        DisplayPolarAwaLinesChanged = True


    End Sub
    ''' <summary>
    ''' Follows the same pipeline as mnuPolarOrc_Click, differing only in the dialog and parser:
    ''' text from a VPP dialog goes through FromVPPText, then Initialize, then a .plr save.
    ''' </summary>
    Private Sub mnuPolarFromVPP_Click(sender As Object, e As EventArgs) Handles mnuPolarFromVPP.Click

        Dim frm As CommonFilesUtil.dlgPolarFromVPP
        Dim PData As String
        Dim strError As String
        Dim Polar As CommonFilesUtil.JalneRel.clPolar
        Dim bKnots As Boolean
        Dim res As Boolean

        '======================================
        'O K gets send back the string for the user to pick up.
        '======================================
        frm = New CommonFilesUtil.dlgPolarFromVPP
        frm.StartPosition = FormStartPosition.CenterScreen
        If frm.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        PData = frm.Data
        eh.Message("TRACE mnuPolarFromVPP_Click", clErrorHandling.MessageTypeEnum.OtherError)


        '======================================
        'Parse the polar text into clPolar class members:
        '- set up polar object
        '======================================
        If String.IsNullOrEmpty(PData) Then Exit Sub

        Polar = New clPolar(InterpolationTypeEnum.Quadratic)

        '- parse and load data
        strError = ""
        ' As in mnuPolarOrc_Click, the bKnots value left by the parser feeds Initialize below.
        res = Polar.FromVPPText(PData, bKnots, strError)
        If Not res Then
            eh.Message("ERROR while processing VPP polar data: " & vbCrLf & strError, clErrorHandling.MessageTypeEnum.Error)
            Exit Sub
        End If

        '- complete initialization of some of the non-loaded members
        res = Polar.Initialize(bKnots, True, Polar.TWS(UBound(Polar.TWS)), False, strError)
        If Not res Then
            eh.Message("ERROR while running calculations for VPP polar: " & vbCrLf & strError, clErrorHandling.MessageTypeEnum.Error)
            Exit Sub
        End If

        '======================================
        'Save data in SailingPerformance format
        '======================================
        sfdSaveFile.Title = "Save polar"
        sfdSaveFile.Filter = "(*.plr)|*.plr"
        sfdSaveFile.FileName = "polar.plr"
        Try
            If File.Exists(txtP_PolarFilePath.Text) Then
                sfdSaveFile.InitialDirectory = Path.GetDirectoryName(txtP_PolarFilePath.Text)
            Else
                sfdSaveFile.InitialDirectory = DefaultFolderPath
            End If
        Catch
        End Try
        If sfdSaveFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        If File.Exists(sfdSaveFile.FileName) Then File.Delete(sfdSaveFile.FileName)

        strError = ""
        ' On any save failure the polar path, type and change flags stay as they were.
        res = Polar.SaveAsSailingPerformancePolar(sfdSaveFile.FileName, strError)
        If Not res Then
            eh.Message("ERROR while saving VPP polar in SailingPerformance format:" & vbCrLf & strError, clErrorHandling.MessageTypeEnum.Error)
            Exit Sub
        End If

        '======================================
        'Update info about current polar file
        '======================================
        txtP_PolarFilePath.Text = sfdSaveFile.FileName
        ' Same type string as the web converter, so Test Read treats both results as the same
        ' format.
        txtP_PolarFileType.Text = "SailingPerformance"

        epErrorProvider.SetError(lblP_PolarFile, "")
        btnP_TestRead.BackColor = System.Drawing.Color.Salmon
        PolarSettingsChanged = True

        'The polar changed --> update all polar settings
        DisplayPolarLabelsChanged = True
        DisplayPolarTargetLinesChanged = True
        DisplayPolarAwsLinesChanged = True
        DisplayPolarAwaLinesChanged = True


    End Sub
    ''' <summary>
    ''' Reads the selected file into a throwaway clPolar, using the reader chosen by the upper-cased
    ''' type string, and shows the outcome. The button regains its normal colour only after a read
    ''' with no warning.
    ''' </summary>
    Private Sub btnP_TestRead_Click(sender As System.Object, e As System.EventArgs) Handles btnP_TestRead.Click

        Dim pol As New CommonFilesUtil.JalneRel.clPolar(CommonFilesUtil.JalneRel.InterpolationTypeEnum.Quadratic)
        Dim res As Boolean
        Dim err As String = ""
        Dim BadUpTargets As String = ""
        Dim BadDnTargets As String = ""
        Dim Warning As String = ""

        ' The index fields start at -1 and the targets flag at False, so -1 in iUp or iDn after
        ' reading means the reader found no upwind or downwind targets.
        pol.iUp = -1
        pol.iDn = -1
        pol.iNumTWA = -1
        pol.bTargetsInPolar = False

        err = ""

        ' An older alias of the type string is rewritten in the text box itself, so this
        ' comparison and later reads see the current name.
        If txtP_PolarFileType.Text.ToUpper = "ADRENAMAXSEA" Then txtP_PolarFileType.Text = "Adrena"

        If txtP_PolarFileType.Text.ToUpper = "DECKMAN" Then
            res = pol.ReadFileDeckman(txtP_PolarFilePath.Text, Warning, err)
            ' For this reader a warning counts as an error: it is appended after any error text
            ' with a line break between them, and the method stops without a success message.
            If Warning <> "" Then
                err = err & IIf(err = "", "", vbCrLf) & Warning
                res = False
            End If
            If Not res Then
                MsgBox("ERROR while reading Deckman polar from file " & Path.GetFileName(txtP_PolarFilePath.Text) & ":" & vbCrLf & err, MsgBoxStyle.Critical, "Deckman Polar")
                Exit Sub
            End If
        ElseIf txtP_PolarFileType.Text.ToUpper = "EXPEDITION" Then
            ' The second argument is a literal empty string, so Warning stays empty for this
            ' branch.
            res = pol.ReadFileExpedition(txtP_PolarFilePath.Text, "", err)
            If Not res Then
                MsgBox("ERROR while reading Expedition polar from file " & Path.GetFileName(txtP_PolarFilePath.Text) & ":" & vbCrLf & err, MsgBoxStyle.Critical, "Expedition Polar")
                Exit Sub
            End If
            'Expedition polars have no target VMG info. dThe following variable should not be needed in this case, because the TargetsArray Table is the right source for target info for Expedition polar data, but this variable may be used elsewhere, so I'll update it anyway for safety
            If (pol.iUp = -1) Or (pol.iDn = -1) Then pol.bTargetsInPolar = False
        ElseIf txtP_PolarFileType.Text.ToUpper = "ADRENA" Then
            ' Failures of this reader and the next two fall through to the combined result message
            ' below.
            res = pol.ReadFileAdrena(txtP_PolarFilePath.Text, err)
        ElseIf txtP_PolarFileType.Text.ToUpper = "SAILINGPERFORMANCE" Then
            res = pol.ReadFileSailingPerformance(txtP_PolarFilePath.Text, Warning, err)
        ElseIf txtP_PolarFileType.Text.ToUpper = "CSV" Then
            ' The CSV type uses the generic polar reader, the same one used for the other variable
            ' file.
            res = pol.ReadPolarFile(txtP_PolarFilePath.Text, err)
        Else
            ' Unknown types stop with a message, and the button colour is left as it was.
            MsgBox("ERRORS while test-reading the polar:" & vbCrLf & vbCrLf & "Unknown polar type.", MsgBoxStyle.Critical, "Test Read Polar")
            Exit Sub
        End If

        ' Only the reader that receives Warning without exiting on it can leave Warning non-empty
        ' here. A warning replaces the success message even when res is True, and the button stays
        ' Salmon.
        If Warning <> "" Then
            'Show warning (at end of process)
            MsgBox("WARNING: This " & txtP_PolarFileType.Text & " polar does not seem to have all the upwind and/or downwind targets in the same columns." & vbCrLf & vbCrLf & Warning, MsgBoxStyle.Exclamation)
        Else
            If res Then
                btnP_TestRead.BackColor = System.Drawing.SystemColors.Control
                MsgBox("Polar file read correctly.", MsgBoxStyle.Information, "Test Read Polar")
            Else
                MsgBox("ERRORS while test-reading the polar:" & vbCrLf & vbCrLf & err, MsgBoxStyle.Critical, "Test Read Polar")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shared by the two label check boxes: only the labels flag is set, then UpdatePolarControls
    ''' refreshes the related controls.
    ''' </summary>
    Private Sub chkP_DisplayBSPlabels_CheckedChanged(sender As Object, e As EventArgs) Handles chkP_DisplayBSPlabels.CheckedChanged, chkP_DisplayTargetLabels.CheckedChanged

        If bInit Then Exit Sub

        DisplayPolarLabelsChanged = True

        'Enable/disable labels color buttons according to whether "display polar labels" is checked
        UpdatePolarControls()

    End Sub
    Private Sub chkP_DisplayTargLines_CheckedChanged(sender As Object, e As EventArgs) Handles chkP_DisplayTargLines.CheckedChanged

        If bInit Then Exit Sub
        ' bReenter guards these three line handlers, so check box changes made while it is True do
        ' not set the flags.
        If bReenter Then Exit Sub

        DisplayPolarTargetLinesChanged = True

        'Enable/disable "target lines" color buttons according to whether "display target lines" is checked
        UpdatePolarControls()

    End Sub
    Private Sub chkP_DisplayAwsLines_CheckedChanged(sender As Object, e As EventArgs) Handles chkP_DisplayAwsLines.CheckedChanged

        If bInit Then Exit Sub
        If bReenter Then Exit Sub

        DisplayPolarAwsLinesChanged = True

        'Enable/disable "target lines" color buttons according to whether "display WS lines" is checked
        UpdatePolarControls()

    End Sub
    Private Sub chkP_DisplayAwaLines_CheckedChanged(sender As Object, e As EventArgs) Handles chkP_DisplayAwaLines.CheckedChanged

        If bInit Then Exit Sub
        If bReenter Then Exit Sub

        DisplayPolarAwaLinesChanged = True

        'Enable/disable "target lines" color buttons according to whether "display WS lines" is checked
        UpdatePolarControls()

    End Sub
    ''' <summary>
    ''' Step and size changes flag only the labels; the check state of the label boxes is not
    ''' consulted.
    ''' </summary>
    Private Sub numP_BSPlabels_ValueChanged(sender As Object, e As EventArgs) Handles numP_BSPlabels_TWAStep.ValueChanged, numP_BSPlabels_TWSStep.ValueChanged, numP_BSPlabels_Size.ValueChanged
        If bInit Then Exit Sub
        DisplayPolarLabelsChanged = True
    End Sub
    ''' <summary>
    ''' A change to either the step or the maximum marks the AWS lines as changed.
    ''' </summary>
    Private Sub numP_AWS_Step_ValueChanged(sender As Object, e As EventArgs) Handles numP_AwsStep.ValueChanged, numP_AwsMax.ValueChanged
        If bInit Then Exit Sub
        DisplayPolarAwsLinesChanged = True
    End Sub
    Private Sub numP_AWA_Step_ValueChanged(sender As Object, e As EventArgs) Handles numP_AwaStep.ValueChanged, numP_AwaMax.ValueChanged
        If bInit Then Exit Sub
        DisplayPolarAwaLinesChanged = True
    End Sub
    ''' <summary>
    ''' Mirrors the polar check box: it flags the change, enables gpOtherVariable along with the
    ''' box, and re-runs the checks only when the box is turned on.
    ''' </summary>
    Private Sub chkOV_OtherVariable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkOV_HasOtherVariable.CheckedChanged

        If bInit Then Exit Sub

        OtherVariableSettingsChanged = True
        gpOtherVariable.Enabled = chkOV_HasOtherVariable.Checked

        If chkOV_HasOtherVariable.Checked Then
            CheckControls(frmOptions.TabEnum.Chart)
        Else
            ' With the feature off, the pending test-read hint is cleared; the error marks are
            ' not.
            btnOV_TestRead.BackColor = System.Drawing.SystemColors.Control
        End If

    End Sub
    ''' <summary>
    ''' Picks the other variable table file; the new path is flagged Salmon until
    ''' btnOV_TestRead_Click reads it successfully.
    ''' </summary>
    Private Sub btnOV_BrowseFile_Click(sender As System.Object, e As System.EventArgs) Handles btnOV_BrowseFile.Click

        ofdOpenFile.Filter = "(*.csv;*.txt)|*.csv;*.txt"
        ofdOpenFile.Title = "Open Other Variable Table"

        ofdOpenFile.Multiselect = False
        ofdOpenFile.FileName = ""

        Try
            ' When GetDirectoryName throws on text it cannot parse, DefaultFolderPath is used only
            ' if that folder exists; otherwise the dialog keeps its previous folder.
            ofdOpenFile.InitialDirectory = Path.GetDirectoryName(txtOV_FilePath.Text)
        Catch ex As Exception
            If Directory.Exists(DefaultFolderPath) Then ofdOpenFile.InitialDirectory = DefaultFolderPath
        End Try

        ' The error mark is cleared before the dialog opens, so it stays cleared even when the
        ' user cancels.
        epErrorProvider.SetError(lblOV_OtherVariableFile, "")

        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        txtOV_FilePath.Text = ofdOpenFile.FileName

        btnOV_TestRead.BackColor = System.Drawing.Color.Salmon

        OtherVariableSettingsChanged = True

    End Sub
    Private Sub btnOV_TestRead_Click(sender As System.Object, e As System.EventArgs) Handles btnOV_TestRead.Click

        Dim Polar As New CommonFilesUtil.JalneRel.clPolar(CommonFilesUtil.JalneRel.InterpolationTypeEnum.Quadratic)
        Dim res As Boolean
        Dim strError As String = ""

        ' The table is validated with the polar reader, so it has to be a file that ReadPolarFile
        ' accepts.
        res = Polar.ReadPolarFile(txtOV_FilePath.Text, strError)

        If res Then
            btnOV_TestRead.BackColor = System.Drawing.SystemColors.Control
            ' Only a clean read removes the Salmon hint; a failure shows the reader's error text
            ' and leaves the hint in place.
            MsgBox("Other variable file read correctly.", MsgBoxStyle.OkOnly, "Other Variable")
        Else
            MsgBox("ERRORS while test-reading the file:" & vbCrLf & vbCrLf & strError, MsgBoxStyle.OkOnly, "Other Variable")
        End If

    End Sub
    ''' <summary>
    ''' Both boxes share this handler, so an edit to either raises the event with the current pair.
    ''' Equal or reversed values raise nothing: 10 and 10 stay silent, while 5 and 25 raise
    ''' TWSRangeChanged(5, 25). The Decimal values widen to the Double parameters.
    ''' </summary>
    Private Sub numC_TWSMinMax_ValueChanged(sender As Object, e As EventArgs) Handles numC_TWSMin.ValueChanged, numC_TWSMax.ValueChanged
        If numC_TWSMin.Value >= numC_TWSMax.Value Then Exit Sub
        RaiseEvent TWSRangeChanged(numC_TWSMin.Value, numC_TWSMax.Value)
    End Sub
    ''' <summary>
    ''' Same rule as the TWS pair: the event is raised only while the minimum is strictly below the
    ''' maximum.
    ''' </summary>
    Private Sub numC_TWAMinMax_ValueChanged(sender As Object, e As EventArgs) Handles numC_TWAMin.ValueChanged, numC_TWAMax.ValueChanged
        If numC_TWAMin.Value >= numC_TWAMax.Value Then Exit Sub
        RaiseEvent TWARangeChanged(numC_TWAMin.Value, numC_TWAMax.Value)
    End Sub
    Private Sub numC_AWSMinMax_ValueChanged(sender As Object, e As EventArgs) Handles numC_AWSMin.ValueChanged, numC_AWSMax.ValueChanged
        If numC_AWSMin.Value >= numC_AWSMax.Value Then Exit Sub
        RaiseEvent AWSRangeChanged(numC_AWSMin.Value, numC_AWSMax.Value)
    End Sub
    Private Sub numC_AWAMinMax_ValueChanged(sender As Object, e As EventArgs) Handles numC_AWAMin.ValueChanged, numC_AWAMax.ValueChanged
        If numC_AWAMin.Value >= numC_AWAMax.Value Then Exit Sub
        RaiseEvent AWARangeChanged(numC_AWAMin.Value, numC_AWAMax.Value)
    End Sub
    ''' <summary>
    ''' No bInit guard and no bound check: every value, including ones set while initialising,
    ''' reaches the listeners.
    ''' </summary>
    Private Sub numC_PolarTWSRange_ValueChanged(sender As Object, e As EventArgs) Handles numC_PolarTWSRange.ValueChanged
        RaiseEvent PolarTWSRangeChanged(numC_PolarTWSRange.Value)
    End Sub
    ''' <summary>
    ''' A switch fires CheckedChanged on both radio buttons; testing Checked means only the newly
    ''' selected one sets the flag.
    ''' </summary>
    Private Sub rdbC_TWAvsTWS_CheckedChanged(sender As Object, e As EventArgs) Handles rdbC_TWAvsTWS.CheckedChanged, rdbC_TWSvsTWA.CheckedChanged

        If bInit Then Exit Sub
        If DirectCast(sender, RadioButton).Checked Then bTWSvsTWAChanged = True

    End Sub
    ''' <summary>
    ''' The invert boxes share the axis-layout flag with the radio buttons.
    ''' </summary>
    Private Sub chkC_InvertTWSTWA_CheckedChanged(sender As Object, e As EventArgs) Handles chkC_InvertTWS.CheckedChanged, chkC_InvertTWA.CheckedChanged

        If bInit Then Exit Sub
        bTWSvsTWAChanged = True

    End Sub

    ''' <summary>
    ''' Writes a fixed default port. The assignment fires the port box's ValueChanged handler, which
    ''' marks the live source settings as changed unless bInit is True.
    ''' </summary>
    Private Sub btnResetBravoPort_Click(sender As Object, e As EventArgs) Handles btnResetBravoPort.Click
        numBravoPort.Value = 5242
    End Sub
End Class
End Namespace
