' Handles user edits on the configuration-file manager form across four areas: the sail inventory
' grid, the date/time and GPS column options, the TWA bins and boat-day property lists, and the
' data-filtering rows. Sail edits go into the mSailNames table and the m_SailColours dictionary,
' then set SailsChanged. Property-list edits change the dcBoatDayDefinitions dictionary and
' rebuild the lists with PopulateBoatConfigInForm. Handlers exit early while m_SuppressRefresh is
' set, so that filling controls from code does not start validation. m_SuppressWriting stops the
' data-filtering handlers from re-entering each other. Most user actions end by clearing
' m_SuppressMessages.
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

#Region "Declares"

    'Declare general variables for this form

    'Flags
    Private m_UserCanceled As Boolean                                       'Flag to track if the user chooses to cancel
    ''' <summary>
    ''' Many handlers below test this first and return at once, so controls can be filled from code
    ''' without running validation or clearing m_SuppressMessages.
    ''' </summary>
    Private m_SuppressRefresh As Boolean                                    'If True, do not process ANY _Changed events
    Private m_ProgramIsClosing As Boolean
    Private m_IsVSparsEnabled As Boolean

    'Sail types available  ...  This information comes from the Company's configuration
    Private m_OverrideLockoutOfDefinedSails As Boolean
    ''' <summary>
    ''' Rows carry the ColName_SailID, ColName_SailType and ColName_SailWeight columns;
    ''' btnAddSail_Click adds to it and btnClearSails_Click empties it.
    ''' </summary>
    Private mSailNames As DataTable
    Private m_SuppressMessages As Boolean                                   'If True, do not show any change messages
    ''' <summary>
    ''' Passed to dlgAddSail each time a sail is added.
    ''' </summary>
    Private m_AllSailTypes() As clSailType
    ''' <summary>
    ''' Keyed by sail name; written only when m_OverrideLockoutOfDefinedSails is True.
    ''' </summary>
    Private m_SailColours As Dictionary(Of String, Color)

    'VSparc changes
    Private VSparsUserChoice_MainSail As clVSparsStripe
    ''' <summary>
    ''' These three hold the stripe choices returned by dlgVSparsDataFilter and are passed back to
    ''' its constructor on the next click of btnVSpars_FilteringScheme.
    ''' </summary>
    Private VSparsUserChoice_JibSail As clVSparsStripe
    Private VSparsUserChoice_SpinSail As clVSparsStripe

    'Data filtering
    Private m_SuppressWriting As Boolean

#End Region ' Declares

    ''' <summary>
    ''' Shows the row's Tag as the tooltip and also writes it to the status label, split on
    ''' DELIMITER_VERTICAL_BAR, with " | " after every piece. For example, a Tag of two pieces A and
    ''' B gives "A | B | ".
    ''' </summary>
    Private Sub dgSailInventory_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs) Handles dgSailInventory.CellToolTipTextNeeded
        lblProgressBar.Text = ""
        If m_SuppressRefresh Or e.RowIndex = dgSailInventory.NewRowIndex Then Exit Sub
        ' The Remove column is tested before the header check, so its header cell gets the fixed
        ' tooltip as well.
        If e.ColumnIndex >= 0 AndAlso dgSailInventory.Columns(e.ColumnIndex).Name = "dgSailInventory_Remove" Then
            e.ToolTipText = "Remove this Sail Type."
            Exit Sub
        End If
        If e.RowIndex = -1 Then
            lblProgressBar.Text = ""
            Exit Sub
        End If
        ' A row with an empty Tag clears both the tooltip and the label.
        If dgSailInventory.Rows(e.RowIndex).Tag = "" Then
            e.ToolTipText = ""
            lblProgressBar.Text = ""
            Exit Sub
        End If
        e.ToolTipText = CType(dgSailInventory.Rows(e.RowIndex).Tag, String)
        Dim aryServerInformation() As String = Split(CType(dgSailInventory.Rows(e.RowIndex).Tag, String), DELIMITER_VERTICAL_BAR)
        lblProgressBar.Text = ""
        For I = 0 To UBound(aryServerInformation)
            lblProgressBar.Text &= aryServerInformation(I) & " | "
        Next I
    End Sub

    ''' <summary>
    ''' Runs ValidateSailInventory again each time the mouse is released over a data cell; header
    ''' and row-header clicks (index -1) are ignored.
    ''' </summary>
    Private Sub dgSailInventory_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgSailInventory.CellMouseUp

        If e.RowIndex < 0 Or e.ColumnIndex < 0 Or m_SuppressRefresh Then Exit Sub
        Dim strErrorMessage As String = ValidateSailInventory()

    End Sub

    ''' <summary>
    ''' Only edits outside the sail-type column clear m_SuppressMessages.
    ''' </summary>
    Private Sub dgSailInventory_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgSailInventory.CellValueChanged
        If Not m_SuppressRefresh Then
            If Not m_SuppressRefresh Then
                If dgSailInventory.Columns(e.ColumnIndex).Name <> ColName_SailType Then
                    m_SuppressMessages = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gets a new sail from dlgAddSail and checks it before adding. An empty name, a name over 15
    ''' characters or an illegal character shows a message and jumps back to GetName, which shows
    ''' the same dialog again until the input passes or the user cancels. A duplicate name ends the
    ''' method without reopening the dialog.
    ''' </summary>
    Private Sub btnAddSail_Click(sender As Object, e As EventArgs) Handles btnAddSail.Click
        Dim NewSail As New dlgAddSail(m_AllSailTypes, m_OverrideLockoutOfDefinedSails)
        NewSail.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Dim strSelectedName As String
        Dim strType As String
        Dim dblSelectedWeight As Double
        Dim SelectedColour As System.Drawing.Color
GetName:
        If NewSail.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        strSelectedName = NewSail.SailName
        strType = NewSail.SailType
        dblSelectedWeight = NewSail.SailWeight
        SelectedColour = NewSail.SailColour
        If strSelectedName = "" Then
            myErrorHandler.Message("You must enter a name for the sail.", vbOKOnly + vbInformation)
            GoTo GetName
        End If
        If strSelectedName.Length > 15 Then
            myErrorHandler.Message("Sail name can only be 15 characters or less due to file restrictions", vbOKOnly + vbInformation)
            GoTo GetName
        End If
        If HasIllegalCharacter(strSelectedName, ILLEGAL_CHARACTERS_Standard) Then
            myErrorHandler.Message("Incorrect character is used in the name provided:" & GetIllegalCharactersForDisplay(strSelectedName, ILLEGAL_CHARACTERS_Standard), vbOKOnly + vbInformation)
            GoTo GetName
        End If
        ' The name is compared without regard to case, so "Main" is rejected when "MAIN" is
        ' already in the grid.
        If dgSailInventory.RowCount > 0 Then
            For I = 0 To dgSailInventory.RowCount - 1
                If dgSailInventory.Rows(I).Cells(ColName_SailID).Value.ToString.ToLower = strSelectedName.ToLower Then
                    myErrorHandler.Message("Sail Name provided already exists.", vbOKOnly + vbInformation)
                    Exit Sub
                End If
            Next I
        End If
        ' The grid's row count is read straight after this, so the new table row is expected to
        ' appear as the last grid row.
        Dim row As DataRow = mSailNames.Rows.Add()
        row(ColName_SailID) = strSelectedName
        row(ColName_SailType) = strType
        row(ColName_SailWeight) = dblSelectedWeight
        If m_OverrideLockoutOfDefinedSails Then
            ' Any existing entry is removed first because Dictionary.Add throws on a duplicate
            ' key, so the newest colour replaces an older one.
            If m_SailColours.ContainsKey(strSelectedName) Then m_SailColours.Remove(strSelectedName)
            m_SailColours.Add(strSelectedName, SelectedColour)
        End If
        ' Making a cell in the last row current scrolls the grid to the new sail; setting
        ' CurrentCell to Nothing then leaves no cell selected.
        Dim r As Integer = dgSailInventory.RowCount
        dgSailInventory.CurrentCell = dgSailInventory.Rows(r - 1).Cells(0)
        dgSailInventory.CurrentCell = Nothing
        m_SuppressMessages = False
        SailsChanged = True
    End Sub

    Private Sub btnClearSails_Click(sender As Object, e As EventArgs) Handles btnClearSails.Click
        ' With exactly one grid row, OrElse skips the prompt and clears at once. Otherwise the
        ' table is cleared only on OK. The validation and flag updates below run whether or not
        ' the user confirmed.
        If dgSailInventory.Rows.Count = 1 OrElse MsgBox("All sail types will be removed from the inventory table. Are you sure you want to remove all of these sail types?", MsgBoxStyle.OkCancel, "Unable to Save the Boat.day cnfig file") = MsgBoxResult.Ok Then
            mSailNames.Rows.Clear()
        End If
        ValidateSailInventory()
        m_SuppressMessages = False
        SailsChanged = True
    End Sub

    Private Sub mnuLoadCrossoverChartFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadCrossoverChartFile.Click
        ' The chart is redrawn only when LoadChartFile reports success.
        If Not LoadChartFile() Then
            Exit Sub
        End If
        RefreshCrossoverChart()
    End Sub

    '12. Separate DATE and TIME Column, or items DATETIME.  Default is NONE which is required for version 7 configurations
    Private Sub rdbDateTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDateTime.CheckedChanged, rdbDateAndTime.CheckedChanged
        ' Both radio buttons share this handler, so it runs for each one on a switch; it reads
        ' only their Checked states, so both runs leave the controls the same. Separate mode
        ' enables the DATE and TIME combos; combined mode enables only DATETIME.
        cboNameInLogFile_DATE.Enabled = rdbDateAndTime.Checked
        cboNameInLogFile_TIME.Enabled = rdbDateAndTime.Checked
        cboNameInLogFile_DATETIME.Enabled = Not rdbDateAndTime.Checked
        ' Each checkbox is unchecked before it is disabled, so a disabled box is never left
        ' checked: Expedition is usable only in combined mode and Bravo only in separate mode.
        If rdbDateAndTime.Checked Then
            chkDateTimeExpedition.Checked = False
        End If
        chkDateTimeExpedition.Enabled = rdbDateTime.Checked
        If rdbDateTime.Checked Then
            chkDateTimeBravo.Checked = False
        End If
        chkDateTimeBravo.Enabled = rdbDateAndTime.Checked
        Dim strErrorMessage As String = ValidateValues()
        m_SuppressMessages = False
    End Sub

    ''' <summary>
    ''' The two date-time checkboxes exclude each other. m_UserCanceled is held True while the other
    ''' box is unchecked, so that box's own CheckedChanged handler returns at once instead of
    ''' touching this one.
    ''' </summary>
    Private Sub chkDateTimeExpedition_CheckedChanged(sender As Object, e As EventArgs) Handles chkDateTimeExpedition.CheckedChanged
        If m_SuppressRefresh Or m_UserCanceled Then Exit Sub
        m_UserCanceled = True
        If chkDateTimeBravo.Checked Then chkDateTimeBravo.Checked = False
        m_UserCanceled = False
        m_SuppressMessages = False
    End Sub

    Private Sub chkDateTimeBravo_CheckedChanged(sender As Object, e As EventArgs) Handles chkDateTimeBravo.CheckedChanged
        If m_SuppressRefresh Or m_UserCanceled Then Exit Sub
        m_UserCanceled = True
        If chkDateTimeExpedition.Checked Then chkDateTimeExpedition.Checked = False
        m_UserCanceled = False
        m_SuppressMessages = False
    End Sub

    '13. Latitude or Latitude & Longitude combined into Lattitude and Longitude columns
    Private Sub rdbLatLon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbLatLon.CheckedChanged, rdbGPS.CheckedChanged
        ' The same pattern as the date-time pair: separate LAT and LON combos for rdbLatLon,
        ' otherwise the single GPSPOS combo.
        cboNameInLogFile_GPSLAT.Enabled = rdbLatLon.Checked
        cboNameInLogFile_GPSLON.Enabled = rdbLatLon.Checked
        cboNameInLogFile_GPSPOS.Enabled = Not rdbLatLon.Checked
        Dim strErrorMessage As String = ValidateValues()
        m_SuppressMessages = False
    End Sub

    ''' <summary>
    ''' Revalidates the options without clearing m_SuppressMessages, unlike the KeyDown handler
    ''' below.
    ''' </summary>
    Private Sub cboOptions_GPS_MouseDown(ByVal sender As Object, ByVal e As EventArgs)
        If m_SuppressRefresh Then Exit Sub
        ValidateOptions()
    End Sub

    Private Sub cboOptions_GPS_KeyDown(ByVal sender As Object, ByVal e As EventArgs)
        If m_SuppressRefresh Then Exit Sub
        Dim strErrorMessage As String = ValidateOptions()
        m_SuppressMessages = False
    End Sub

    '14. TWA Bins
    Private Sub txtTWABin_Leave(sender As Object, e As EventArgs) Handles txtTWABin.Leave
        ' Leaving the box revalidates it without clearing m_SuppressMessages; typing in it,
        ' handled below, does both.
        If m_SuppressRefresh Then Exit Sub
        Dim strErrorMessage As String = ValidateOptions()
    End Sub

    Private Sub txtTWABin_TextChanged(sender As Object, e As EventArgs) Handles txtTWABin.TextChanged
        If m_SuppressRefresh Then Exit Sub
        Dim strErrorMessage As String = ValidateOptions()
        m_SuppressMessages = False

    End Sub

    ''' <summary>
    ''' Help text only; the result of MsgBox is not used.
    ''' </summary>
    Private Sub btnO_UpDnToleranceHelp_Click(sender As Object, e As EventArgs) Handles btnO_UpDnToleranceHelp.Click
        Dim msg As MsgBoxResult = MsgBox("1. Set the desired plus and minus variance from optimal/target TWA for each leg of the sail." & vbCrLf &
                                         "2. All filtered time is placed in the 'Other' category, but refer to it separately as 'Uncertain' time in Performance." & vbCrLf &
                                         "3. For example, an upwind tolerance of 2 sets the range of optimal TWA to include values that are up to +/- 2 degrees from each bin label.", MsgBoxStyle.Information, "Upwind &/or Downwind TWA Tolerance")
    End Sub

    Private Sub btnO_NominalSailColourHelp_Click(sender As Object, e As EventArgs)
        Dim msg As MsgBoxResult = MsgBox("5. Nominal WS at which to display a sail colour on the Polar and CROSS charts." & vbCrLf &
                                         "Currently, Bravo uses the current wind speed as an insert to check whether it falls within the limits and " &
                                         "changes the sail depending on the limits of the sail defined in the sail changes chart file, " &
                                         "or defines the sail as Other if the current wind speed is 0 or does not fall within the limits of sail changes.",
                                         MsgBoxStyle.Information, "Upwind &/or Downwind TWA Tolerance")
    End Sub

    ''' <summary>
    ''' Shared by the upwind and downwind tolerance spinners; only the message flag changes here.
    ''' </summary>
    Private Sub numO_UpwindTWATolerance_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numO_DownwindTWATolerance.ValueChanged, numO_UpwindTWATolerance.ValueChanged
        If m_SuppressRefresh Then Exit Sub
        m_SuppressMessages = False
    End Sub

    Private Sub btnVSpars_FilteringScheme_Click(sender As Object, e As EventArgs) Handles btnVSpars_FilteringScheme.Click

        ' When the feature is off, the button disables itself on the first click and does nothing
        ' else.
        If Not m_IsVSparsEnabled Then
            btnVSpars_FilteringScheme.Enabled = False
            btnVSpars_FilteringScheme.BackColor = SystemColors.Control
            Exit Sub
        End If
        ' Without identified stripes the button colour is reset and an error is shown instead of
        ' the dialog.
        If Not HasVSparsStripes Then
            btnVSpars_FilteringScheme.BackColor = SystemColors.Control
            myErrorHandler.Message("No V-Sparc striped sails have been identified yet.  In order to filter data from Optimal TWA, change sails or reduce reef when " &
                                   "Stripes are present and you are in Main, Code Zero, Spinnaker or Gennaker.", vbOKOnly + vbCritical)
            Exit Sub
        End If
        Dim VSparsSelections As New dlgVSparsDataFilter(VSparsUserChoice_MainSail, VSparsUserChoice_JibSail, VSparsUserChoice_SpinSail)
        ' Cancel keeps the earlier choices untouched; only OK replaces all three, read through the
        ' dialog's indexer by VSparsSailType.
        If VSparsSelections.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            VSparsSelections.Dispose()
            Exit Sub
        End If
        VSparsUserChoice_MainSail = VSparsSelections(VSparsSailType.Main)
        VSparsUserChoice_JibSail = VSparsSelections(VSparsSailType.Jib)
        VSparsUserChoice_SpinSail = VSparsSelections(VSparsSailType.Spin)
        VSparsSelections.Dispose()
        m_SuppressMessages = False
    End Sub

    Private Sub txtTechnicalProblemType_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If m_SuppressRefresh Then Exit Sub
        m_SuppressMessages = False
    End Sub

    ''' <summary>
    ''' The Control_* handlers carry no Handles clause, so they act on whatever controls they are
    ''' attached to; each only clears the message flag outside of a refresh.
    ''' </summary>
    Private Sub Control_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If m_SuppressRefresh Then Exit Sub
        m_SuppressMessages = False
    End Sub

    Private Sub Control_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If m_SuppressRefresh Then Exit Sub
        m_SuppressMessages = False
    End Sub

    Private Sub Control_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If m_SuppressRefresh Then Exit Sub
        m_SuppressMessages = False
    End Sub

    Private Sub Control_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_SuppressRefresh Then Exit Sub
        m_SuppressMessages = False
    End Sub

    Private Sub chkVS_Stripe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Runs before the m_SuppressRefresh test, so the numeric boxes follow their checkboxes
        ' even when the checkboxes are set from code. Stripes are indexed from 1 to
        ' mVSparsStripeCount.
        For I = 1 To mVSparsStripeCount
            numVS_MnStripe(I).Enabled = chkVS_MnStripe(I).Checked
            numVS_JbStripe(I).Enabled = chkVS_JbStripe(I).Checked
            numVS_SpStripe(I).Enabled = chkVS_SpStripe(I).Checked
        Next
        If m_SuppressRefresh Then Exit Sub
        m_SuppressMessages = False
    End Sub

    Private Sub txtPhaseSubject_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPhaseSubject.KeyPress
        If m_SuppressRefresh Then Exit Sub
        m_SuppressMessages = False
    End Sub

    Private Sub txtTechnicalProblemType_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtTechnicalProblemType.KeyPress
        If m_SuppressRefresh Then Exit Sub
        m_SuppressMessages = False
    End Sub

#Region " Tab and Validity Checking Functions "

    ''' <summary>
    ''' Adds a new log column with its list of options. It counts how many of the eight property
    ''' lists (0 to 7) hold something other than the default text and refuses when six or more are
    ''' used. The name must then pass, in order, the known-variable check, the duplicate-key check
    ''' and the illegal-character check before the options dialog opens.
    ''' </summary>
    Private Sub btnBoatDayConfig_AddProp_Click(sender As Object, e As EventArgs) Handles btnBoatDayConfig_AddProp.Click

        If m_ProgramIsClosing Then Exit Sub
        Dim intNumUsedBins As Int16 = 0
        For I = 0 To 7
            If lsbBoatDayConfigProp(I).Text <> COMBOBOX_DefaultText Then intNumUsedBins += 1
        Next

        If intNumUsedBins >= 6 Then
            Dim msg As MsgBoxResult = MsgBox("Since you're using for a TWA optimization, you must set up your configuration file with exactly six (6) bins." & "  If you've already assigned all six columns." & vbCrLf &
                                               "If you have space in your configuration file for to add a property" &
                                               ", then please let me know what property you want to add.  You get to tell me the name of the column as it appears in your raw logs", MsgBoxStyle.Exclamation, "Add Property")
            Exit Sub
        End If

        'Add property not already found in the cboOptions_GPS (unless it's in the bad words)
        Dim dictProperties = dcBoatDayDefinitions
        Dim NewColumn As String = InputBox("Please enter your new column name as it appears in the raw log file.", "Add Column To Log-File")
        ' InputBox returns an empty string on Cancel; a lone DELIMITER_COMMA is also refused,
        ' since that key is reserved in the dictionary (see btnBoatDayConfig_DelProp_Click).
        If NewColumn = "" Or NewColumn = DELIMITER_COMMA Then Exit Sub        'cancel was pressed or commas
        If PerfConstants.KNOWN_PERF_VARS.Contains(NewColumn) Then
            Dim msg As MsgBoxResult = MsgBox("That name is already in use by the configuration file or is a known Performance Variable.  If this truly corresponds to the same column in both files, please contact Support to adjust the associations in the file 'LogHeaders.json'.", MsgBoxStyle.Exclamation, "Add Column To Configuration File")
            Exit Sub
        End If
        If dictProperties.ContainsKey(NewColumn) Then
            MsgBox("This column is already in the configuration file, if you would like to change the contents please scroll down to GPS Option " & vbCrLf & " If you would like to change the name of this column, you must delete this column and add the new column with the correct name.", MsgBoxStyle.Exclamation, "Add Column To Configuration File")
            Exit Sub
        End If

        'Check to see if the string has bad characters
        If HasIllegalCharacter(NewColumn, ILLEGAL_CHARACTERS_ComboBoxInXML) Then
            Dim msg As MsgBoxResult = MsgBox("The name you supplied contains these invalid characters which might cause errors:" & GetIllegalCharactersForDisplay(NewColumn, ILLEGAL_CHARACTERS_ComboBoxInXML), MsgBoxStyle.Exclamation, "Add Column To Configuration File")
            Exit Sub
        End If

        'create selectVariables dialog
        Dim dlgNewVariable As New CommonFilesUtil.dlgSelectFromList((New String() {""}).ToList(), (New String() {""}).ToList(), True, True, "Select the variables you wish to convert from " & NewColumn)
        dlgNewVariable.ValidChars = ILLEGAL_CHARACTERS_ComboBoxInXML
        If dlgNewVariable.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim newOptions As List(Of String) = dlgNewVariable.AllItems
        ' Puts the default text first exactly once. For example, options {A, default, B} become
        ' {default, A, B}.
        If newOptions.Contains(COMBOBOX_DefaultText) Then newOptions.Remove(COMBOBOX_DefaultText)
        newOptions.InsertRange(0, {COMBOBOX_DefaultText})

        dictProperties.Add(NewColumn, newOptions.ToArray)

        ' Rebuilds every property list from the updated dictionary.
        PopulateBoatConfigInForm(dictProperties)
        m_SuppressMessages = False
    End Sub

    ''' <summary>
    ''' Edits the options of the property list that was double-clicked. The sender is matched
    ''' against the eight lists; a list that still shows the default text is skipped.
    ''' COMBOBOX_Default_Options_GPS is mapped to DELIMITER_COMMA, the key used for it elsewhere.
    ''' </summary>
    Private Sub cboOptions_GPS_DoubleClick(sender As Object, e As EventArgs)
        Dim strName As String = ""
        Dim cbo_IDX As Integer = -1
        For I = 0 To 7
            'Get the list associated with the sender, unless it still shows the default text.
            If sender Is lsbBoatDayConfigProp(I) Then
                If lsbBoatDayConfigProp(I).Text <> COMBOBOX_DefaultText Then
                    strName = lsbBoatDayConfigProp(I).Text
                    If strName = COMBOBOX_Default_Options_GPS Then strName = DELIMITER_COMMA
                    cbo_IDX = I
                    Exit For
                End If
            End If
        Next

        'cbo_IDX will equal -1 if it wasn't found and return out.
        If strName = "" Or cbo_IDX = -1 Then
            Exit Sub
        End If

        'Create listing of ITEMS IN CBO to be able to remove the SpecificProperty
        Dim BinValues As New List(Of String)
        ' The default entry is left out so the dialog shows only real options; it is put back at
        ' the top below.
        For Each S In lsbBoatDayConfigProp(cbo_IDX).Items
            If Not S = COMBOBOX_DefaultText Then BinValues.Add(S)
        Next S

        'create selectVariables dialog
        Dim dlgNewVariable As New CommonFilesUtil.dlgSelectFromList(BinValues, (New String() {""}).ToList(), True, True, "Select the variables you wish to remove from " & strName)
        dlgNewVariable.ValidChars = ILLEGAL_CHARACTERS_ComboBoxInXML

        'Add a OkCancel to the dialogue returns and Remove the selected Items from the existing combobox
        If dlgNewVariable.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim binVal As List(Of String) = dlgNewVariable.AllItems
        dlgNewVariable.Dispose()
        ' Sorting comes before the default is reinserted, so the default stays at index 0 and is
        ' selected below.
        binVal.Sort()
        If binVal.Contains(COMBOBOX_DefaultText) Then binVal.Remove(COMBOBOX_DefaultText)
        binVal.InsertRange(0, {COMBOBOX_DefaultText})
        'Add the items back
        Try
            ' Any error while refilling or selecting is swallowed, which can leave the list partly
            ' filled.
            lsbBoatDayConfigProp(cbo_IDX).Items.Clear()
            lsbBoatDayConfigProp(cbo_IDX).Items.AddRange(binVal.ToArray)
            lsbBoatDayConfigProp(cbo_IDX).SetSelected(0, True)
        Catch ex As Exception

        End Try

        m_SuppressMessages = False
    End Sub

    Private Sub btnBoatDayConfig_DelProp_Click(sender As Object, e As EventArgs) Handles btnBoatDayConfig_DelProp.Click
        If m_ProgramIsClosing Then Exit Sub
        ' Offers every dictionary key except DELIMITER_COMMA for removal. If that key is the only
        ' one, there is nothing the user may remove.
        Dim dictProperties = dcBoatDayDefinitions
        Dim lstColumns As New List(Of String)
        lstColumns.AddRange(dictProperties.Keys.ToArray)
        If lstColumns.Count = 1 AndAlso lstColumns(0) = DELIMITER_COMMA Then
            MsgBox("There are no columns in the configuration file that can be removed.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        lstColumns.Remove(DELIMITER_COMMA)

        'create selectVariables dialog
        Dim dlgRemoveColumns As New CommonFilesUtil.dlgSelectFromList(lstColumns, New List(Of String), False, False, "Select the columns you wish to remove:")
        dlgRemoveColumns.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        If dlgRemoveColumns.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        lstColumns = dlgRemoveColumns.SelectedItems
        If lstColumns.Count = 0 Then Exit Sub
        ' Removal needs a second confirmation listing the chosen columns; the lists are then
        ' rebuilt from the dictionary.
        If MsgBox("The following columns will be removed from the configuration file: " & String.Join(", ", lstColumns.ToArray), MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Remove Column From Configuration File") = MsgBoxResult.Cancel Then Exit Sub

        For Each strColumn As String In lstColumns
            dictProperties.Remove(strColumn)
        Next

        PopulateBoatConfigInForm(dictProperties)
        m_SuppressMessages = False
    End Sub

    Private Sub btnAutoGenerateBins_Click(sender As Object, e As EventArgs) Handles btnAutoGenerateBins.Click

        ' TWS is turned off in the dialog, so only TWA bins can come back.
        Dim AutoBinDialog As New dlgAutoGenerateBins
        AutoBinDialog.DisableTWS() 'I don't want TWS here.
        AutoBinDialog.StartPosition = FormStartPosition.CenterScreen
        If AutoBinDialog.ShowDialog() = DialogResult.Cancel Then AutoBinDialog.Dispose() : Exit Sub

        If AutoBinDialog.HasTWA Then
            Dim ary() As Double = AutoBinDialog.TWA
            txtTWABin.Text = ""
            ' Joins the values with DELIMITER_COMMA and puts none after the last one. Each
            ' assignment raises txtTWABin_TextChanged, so ValidateOptions runs once per value
            ' while the list is built.
            For I = 0 To UBound(ary)
                txtTWABin.Text = txtTWABin.Text & ary(I) & IIf(I < UBound(ary), DELIMITER_COMMA, "")
            Next
        End If
        AutoBinDialog.Dispose()
        m_SuppressMessages = False

    End Sub

    Private Sub btnLoadBinsFromConfigFile_Click(sender As Object, e As EventArgs) Handles btnLoadBinsFromConfigFile.Click

        ' Starts in the configured folder and reads the WIND_BIN values from the chosen XML file.
        ' Any read error is swallowed and the TWA bin text stays as it was.
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        ofdOpenFile.FileName = ""
        ofdOpenFile.Title = "Load Sail Change Crossover Boundaries from existing Config file.  This is the 'Bin' values associated with TWA."
        ofdOpenFile.Filter = FILETREETEXT_XML_FILES
        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        'Open the file and extract the values
        Try

            Dim PerfData = New clData(myErrorHandler)
            Dim aryWindBin() As Double = PerfData.ReadWindBinFromXMLFile(ofdOpenFile.FileName, ParameterName.WIND_BIN, False)
            txtTWABin.Text = String.Join(DELIMITER_COMMA, aryWindBin)

        Catch exError As Exception
        End Try
        m_SuppressMessages = False

    End Sub

    Private Sub btnO_DefaultBins_Click(sender As Object, e As EventArgs) Handles btnO_DefaultBins.Click
        ' Restores the built-in bins, joined with DELIMITER_COMMA.
        txtTWABin.Text = String.Join(DELIMITER_COMMA, PerfConstants.TWA_DEFAULT_BINS)
        m_SuppressMessages = False

    End Sub

#End Region 'Tab and Validity Checking Functions

#Region "Data Filtering"

    Private Sub btnDF_Refresh_Click(sender As Object, e As EventArgs) Handles btnDF_Refresh.Click
        ' Hides the ten column combos while the calculated variables are reloaded, resets the
        ' button colour and waits 100 ms on the UI thread before showing them again.
        If Not HasDataFiltering Then Exit Sub

        For I = 0 To 9
            cboDF_ColName(I).Visible = False
        Next
        RefreshCalculatedVariablesComboAndCheckList()
        btnDF_Refresh.BackColor = System.Drawing.SystemColors.Control

        System.Threading.Thread.Sleep(100)
        For I = 0 To 9
            cboDF_ColName(I).Visible = True
        Next

    End Sub

    ''' <summary>
    ''' Runs when a filter row's column choice changes. The row number 0 to 9 comes from the
    ''' sender's Tag. m_SuppressWriting is held for the whole body because setting SelectedIndex on
    ''' the operator combo raises the other filter handlers, which then return at once.
    ''' </summary>
    Private Sub cboDF_ScoreField_SelectedValueChanged(sender As Object, e As EventArgs)

        If Not HasDataFiltering Then Exit Sub
        If m_SuppressWriting Then Exit Sub
        If sender Is cboDF_Nothing Then Exit Sub

        m_SuppressWriting = True
        Try
            'Clear this ALWAYS, upon starting to change a field, because I haven't got a definitive method of clearing the exact right condition.
            epDataFilter.Clear()

            Dim i As Integer = CType(CType(sender, ComboBox).Tag, Integer)
            If Not m_SuppressRefresh Then m_SuppressMessages = False
            ' Index 0 means no column. Picking a column enables the operator and value combos and
            ' moves a blank operator to index 1; clearing the column resets the operator to 0 and
            ' disables both.
            If cboDF_ColName(i).SelectedIndex > 0 Then
                cboDF_MaxOrMin(i).Enabled = True
                cboDF_Value(i).Enabled = True
                cboDF_MaxOrMin(i).Enabled = True
                If cboDF_MaxOrMin(i).SelectedIndex = 0 Then                     'Force a selection of at least > (never blank)
                    cboDF_MaxOrMin(i).SelectedIndex = 1
                End If
            Else
                cboDF_MaxOrMin(i).Enabled = False
                cboDF_MaxOrMin(i).SelectedIndex = 0
                cboDF_Value(i).Enabled = False
                cboDF_MaxOrMin(i).Enabled = False
            End If

            'Refresh dataview of available parameters
            Dim msg As String = DF_IdentifyAvailData()
        Catch ex As Exception

        End Try

        If Not m_SuppressRefresh Then m_SuppressMessages = False
        ' Reset after the Try, so the guard is released even when an exception was swallowed.
        m_SuppressWriting = False

    End Sub
    ''' <summary>
    ''' Setting the operator back to blank (index 0) also resets the row's column to 0 and disables
    ''' the row. The score-field handler raised by that reset returns because m_SuppressWriting is
    ''' set.
    ''' </summary>
    Private Sub cboDF_Operator_SelectedValueChanged(sender As Object, e As EventArgs)

        If Not HasDataFiltering Then Exit Sub
        If m_SuppressWriting Then Exit Sub
        If sender Is cboDF_Nothing Then Exit Sub

        m_SuppressWriting = True
        Try
            If Not m_SuppressRefresh Then m_SuppressMessages = False
            Dim i As Integer = CType(CType(sender, ComboBox).Tag, Integer)
            If cboDF_MaxOrMin(i).SelectedIndex = 0 Then
                cboDF_MaxOrMin(i).Enabled = False
                cboDF_ColName(i).SelectedIndex = 0
                cboDF_Value(i).Enabled = False
                cboDF_MaxOrMin(i).Enabled = False
            End If
            Dim msg As String = DF_IdentifyAvailData()
        Catch ex As Exception

        End Try


        If Not m_SuppressRefresh Then m_SuppressMessages = False
        m_SuppressWriting = False
    End Sub
    ''' <summary>
    ''' Only recomputes the available data; the value combo changes no other control.
    ''' </summary>
    Private Sub cboDF_Value_SelectedValueChanged(sender As Object, e As EventArgs)
        If Not HasDataFiltering Then Exit Sub      'Got to be after it writes to all the appropriate configuration file-related fields (and it checks those itself...)
        If m_SuppressWriting Then Exit Sub          'Got to escape recursive hell.
        If sender Is cboDF_Nothing Then Exit Sub

        m_SuppressWriting = True
        If Not m_SuppressRefresh Then m_SuppressMessages = False
        Try
            Dim msg As String = DF_IdentifyAvailData()

        Catch ex As Exception

        End Try


        If Not m_SuppressRefresh Then m_SuppressMessages = False
        m_SuppressWriting = False

    End Sub

#End Region 'Data Filtering

End Class
