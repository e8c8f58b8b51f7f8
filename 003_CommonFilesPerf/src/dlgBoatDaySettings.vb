' Runs a modal editor for one boat day. It covers location, day-type boxes, crew and extra weight,
' description, user-defined day properties with their allowed values, and daily comments. The
' caller runs Initialize with the boat day, an inventory (property name to allowed values) and the
' current selections (property name to chosen value), then shows the form. On OK,
' UpdateClassVariables writes the simple fields into the object exposed by BoatDay, while
' BoatDayConfigInventory, BoatDayConfig and DailyComments rebuild their results from the controls
' on every read. Property editing works on eight label/listbox/button slots addressed by index,
' and a label reading "Weight:" marks a slot as unused. The add, delete and file-load handlers
' snapshot the UI into dictionaries, change those and rebuild the slots through
' lsbBoatDayConfigProp_Initialize.
Imports System.IO
Imports CommonFilesUtil
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesPerf.PerformanceObjects

Public Class dlgBoatDaySettings
    ''' <summary>
    ''' Message sink for log, input-error and read-error messages; it is also handed to clData when
    ''' boat-day parameters are read from an event file.
    ''' </summary>
    Private ehLocal As clErrorHandling
    ''' <summary>
    ''' Working boat day produced by Clone in Initialize; UpdateClassVariables and the
    ''' daily-comments loader write into it, and the BoatDay property returns it to the caller.
    ''' </summary>
    Private inputBoatDay As clBoatDay
    Private blnCancelAsSkip As Boolean = False
    Private dcNumericComboBoxes As New System.Collections.Hashtable
    ''' <summary>
    ''' True until the end of Initialize, so numConfigNum_ValueChanged does not copy the spinner
    ''' value over lblConfigNum while the form is being filled.
    ''' </summary>
    Private blnInitializing As Boolean = True
    ''' <summary>
    ''' When set, both dictionaries are passed through the PerfUtilities standalone filters, the
    ''' property group box is hidden and adding or deleting properties is blocked.
    ''' </summary>
    Private RRPStandaloneVersion_L As Boolean = False
    ''' <summary>
    ''' Start folder supplied by the caller; it only seeds strDefaultFolder.
    ''' </summary>
    Private strDefaultFilePath_L As String
    ''' <summary>
    ''' Start folder for both open-file dialogs; each successful file choice replaces it with that
    ''' file's directory, so the next dialog opens where the last file was.
    ''' </summary>
    Private strDefaultFolder As String
    ''' <summary>
    ''' Allow-list of characters for location names, property names and property values; it is
    ''' handed to the list editor as ValidChars and to HasIllegalCharacter when a property is added.
    ''' </summary>
    Private Const strValidChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_+&()-,. %ŒŽœ" & ChrW(157) & "žŸÀÁÂÃÄÅÆÇÈÉÊËÌÍÎÏÑÒÓÔÕÖØÙÚÛÜÝßàáâãäåæçèéêëìíîïðñòóôõöøùúûüýþÿ"

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Must run before the form is shown, because it fills every control and wires the label click
    ''' handlers. Null or empty dictionaries fall back to the clBoatDayConfig defaults. The
    ''' day-properties step runs after the standalone filtering and before the daily comments, and
    ''' blnInitializing is cleared last.
    ''' </summary>
    Public Sub Initialize(ByVal inputBtD As clBoatDay, ByVal eh_ As clErrorHandling, ByVal Opponent() As clOpponent, ByVal dcAllConfigs_ As Dictionary(Of String, String()), ByVal dcBoatDayProperties_ As Dictionary(Of String, String), ByVal bShowCancelAsSkip As Boolean, ByVal DefaultFilePath_ As String, ByVal RRPStandaloneVersion_ As Boolean)
        '
        '=================================================================================================
        inputBoatDay = inputBtD.Clone(True, False)

        ehLocal = eh_

        strDefaultFilePath_L = DefaultFilePath_

        strDefaultFolder = strDefaultFilePath_L

        RRPStandaloneVersion_L = RRPStandaloneVersion_

        '~~~ Set Boat day header info ( Boat Name, Date, etc...)
        If (inputBoatDay.ConfigNum < 0) Then
            lblConfigNum.Text = ""
        Else
            lblConfigNum.Text = CStr(inputBoatDay.ConfigNum)
        End If
        ' NumericUpDown.Value raises ArgumentOutOfRangeException outside Minimum..Maximum, so an
        ' out-of-range config number leaves the spinner at its designer value and appears only in
        ' the label.
        If (inputBoatDay.ConfigNum >= numConfigNum.Minimum AndAlso inputBoatDay.ConfigNum <= numConfigNum.Maximum) Then
            numConfigNum.Value = inputBoatDay.ConfigNum
        End If
        lblBoatName.Text = inputBoatDay.BoatName
        lblDate.Text = Format(inputBoatDay.dtDate, DATE_FORMAT_FOR_DISP)

        'for now, initialize new day of opponent ==> get all day properties for opponent; 
        '   leave blank if none are present in the latest day
        Dim bdConfigInventory As New clBoatDayConfig

        ' Reassigning the ByVal parameter replaces only the local reference; the caller's
        ' dictionary variable is not changed by this fallback.
        If (IsNothing(dcAllConfigs_) OrElse dcAllConfigs_.Count = 0) Then
            dcAllConfigs_ = bdConfigInventory.dcBoatDayConfigInventory

            If RRPStandaloneVersion_L Then
                dcAllConfigs_ = PerfUtilities.FilterBoatDayConfigInventory_RRPStandalone(dcAllConfigs_)
            End If
        End If

        ' Same fallback for the selections: with none supplied, the defaults from clBoatDayConfig
        ' decide which value each property starts on.
        If (IsNothing(dcBoatDayProperties_) OrElse dcBoatDayProperties_.Count = 0) Then
            dcBoatDayProperties_ = bdConfigInventory.dcBoatDayConfig
        End If

        '------------------------------------------------
        cboLocation.Items.Clear()

        Try
            ' with dcBoatDayConfigInventory(), we don't need this try ... catch
            '  thing because we always return dcBoatDayConfig() that carries a
            '  preset value for PROPERTY__LOCATION .. but for dcBoatDayConfig we need
            '  to be safe ... cause its up to user if preset value is used of not
            Dim strTest() As String = dcAllConfigs_.Item(PROPERTY__LOCATION)
            Dim i1 As Integer

            ' Loads every allowed location from the inventory into the combo; the Item lookups
            ' above and below throw KeyNotFoundException when a dictionary has no location key,
            ' which sends control to the Catch.
            For i1 = 0 To UBound(strTest)
                cboLocation.Items.Add(strTest(i1))
            Next
            ' selected Item = dcBoatDayConfig.Item "PROPERTY__LOCATION"
            cboLocation.SelectedIndex = cboLocation.Items.IndexOf(dcBoatDayProperties_.Item(PROPERTY__LOCATION))

        Catch ex As Exception
            ' Fallback when a location key is missing: the combo keeps whatever was added before
            ' the failure, gains the empty-property marker once and selects it.
            If (Not cboLocation.Items.Contains(cEMPTY_BOAT_DAY_PROPERTY)) Then
                cboLocation.Items.Add(cEMPTY_BOAT_DAY_PROPERTY)
            End If
            cboLocation.SelectedIndex = cboLocation.Items.IndexOf(cEMPTY_BOAT_DAY_PROPERTY)
        End Try


        Try
            ' Setting Text after the selection means a stored location that is not in the list
            ' still shows as typed text, and UpdateClassVariables later saves cboLocation.Text
            ' rather than the selected item.
            cboLocation.Text = inputBoatDay.Location
        Catch ex As Exception
            cboLocation.Text = ""
        End Try

        '----------------------------------------
        chkRacing.Checked = inputBoatDay.HasDayType(DayTypeEnum.Racing)
        chkOther.Checked = inputBoatDay.HasDayType(DayTypeEnum.Other)
        chkWinLee.Checked = inputBoatDay.HasDayType(DayTypeEnum.WinLee)
        chkCoastal.Checked = inputBoatDay.HasDayType(DayTypeEnum.Coastal)
        chkOffshore.Checked = inputBoatDay.HasDayType(DayTypeEnum.Offshore)

        txtBoatDayDescription.Text = inputBoatDay.BoatDayDescription
        '----------------------------------
        numCrewWeight.Value = CType(inputBoatDay.CrewWeight, Decimal)
        numExtraWeight.Value = CType(inputBoatDay.ExtraWeight, Decimal)

        ' Every one of the eight property labels opens the value-list editor when clicked;
        ' lsbBoatDayConfigPropDropDownItems_Click ignores labels still reading "Weight:".
        For i1 As Integer = 0 To 7
            AddHandler Me.PropertyLabel(i1).Click, AddressOf lsbBoatDayConfigPropDropDownItems_Click
        Next

        If RRPStandaloneVersion_L Then
            'filter boatday properties & inventory
            dcBoatDayProperties_ = PerfUtilities.FilterBoatDayConfig_RRPStandalone(dcBoatDayProperties_)

            ' Shrinks the form by the group box height so no empty gap is left where the hidden
            ' property group was.
            Me.Height = Me.Height - Me.gpBoatDayConfig.Height
            gpBoatDayConfig.Visible = False
        End If

        '- initialize Day properties
        Call lsbBoatDayConfigProp_Initialize(dcBoatDayProperties_, dcAllConfigs_)

        '~~~ Set Comments  info
        ' Daily Comments - Only once for the selected day
        Call SetDailyCommentsControls()

        '---------------------------------------------------------
        If (RRPStandaloneVersion_L) Then
            mnuAddBoatDayProperty.Enabled = False
            mnuAddBoatDayProperty.Visible = False
            mnuDeleteBoatDayProperty.Enabled = False
            mnuDeleteBoatDayProperty.Visible = False

        End If

        ' Only the caption changes; pressing it still returns DialogResult.Cancel.
        If (bShowCancelAsSkip) Then
            btnCancel.Text = "Skip"
        End If

        ' Cleared last so that from here on any spinner change, including the one made by
        ' AllowUpdatingConfigNum, is mirrored into lblConfigNum.
        blnInitializing = False
    End Sub
    ''' <summary>
    ''' The working copy; it holds the user's edits only after OK has passed UpdateClassVariables.
    ''' </summary>
    Public ReadOnly Property BoatDay() As clBoatDay
        Get
            Return inputBoatDay
        End Get
    End Property
    ''' <summary>
    ''' Swaps the read-only label for the spinner at the same position. CInt needs lblConfigNum to
    ''' hold an integer, which Initialize leaves empty when the config number is negative.
    ''' </summary>
    Public Sub AllowUpdatingConfigNum()
        numConfigNum.Value = CInt(lblConfigNum.Text)
        numConfigNum.Top = lblConfigNum.Top
        numConfigNum.Left = lblConfigNum.Left
        numConfigNum.Visible = True
        lblConfigNum.Visible = False
    End Sub
    ''' <summary>
    ''' Copies the form's simple fields into inputBoatDay and returns False, after showing a
    ''' message, when no day type results or a conversion throws. The property dictionaries and
    ''' daily comments are not written here; the caller reads those through their own properties.
    ''' </summary>
    Private Function UpdateClassVariables() As Boolean
        Try
            'all class variables are reset and links are broken from the objects (where necessary)
            ehLocal.Message("UpdateClassVariables ...", clErrorHandling.MessageTypeEnum.Log)

            ' Stores the combo text, so a typed location not present in the list is saved as
            ' typed.
            inputBoatDay.Location = cboLocation.Text

            ' ConfigNum follows the label, which numConfigNum_ValueChanged keeps in step with the
            ' spinner once AllowUpdatingConfigNum has shown it.
            If (lblConfigNum.Text <> "") Then inputBoatDay.ConfigNum = CInt(lblConfigNum.Text)

            inputBoatDay.CrewWeight = Convert.ToDouble(numCrewWeight.Value)
            inputBoatDay.ExtraWeight = Convert.ToDouble(numExtraWeight.Value)

            'initialize value
            inputBoatDay.DayType = DayTypeEnum.Invalid

            ' Racing and Coaching are exclusive. An unchecked Racing box records Coaching, which
            ' carries no bit, so with nothing ticked the value stays Invalid and is refused below.
            If (chkRacing.Checked) Then
                ' The flags are combined with Or onto the starting Invalid value, so several boxes
                ' can be ticked at once; Racing and the Coaching branch are the only either-or
                ' pair.
                inputBoatDay.DayType = inputBoatDay.DayType Or DayTypeEnum.Racing
            Else
                inputBoatDay.DayType = inputBoatDay.DayType Or DayTypeEnum.Coaching
            End If
            '-----------------------------------------------------
            If (chkWinLee.Checked) Then
                inputBoatDay.DayType = inputBoatDay.DayType Or DayTypeEnum.WinLee
            End If
            If (chkCoastal.Checked) Then
                inputBoatDay.DayType = inputBoatDay.DayType Or DayTypeEnum.Coastal
            End If
            If (chkOffshore.Checked) Then
                inputBoatDay.DayType = inputBoatDay.DayType Or DayTypeEnum.Offshore
            End If
            If (chkOther.Checked) Then
                inputBoatDay.DayType = inputBoatDay.DayType Or DayTypeEnum.Other
            End If

            ' A False return keeps the dialog open, because btnOk_Click leaves before setting
            ' DialogResult.
            If inputBoatDay.DayType = DayTypeEnum.Invalid Then
                Call ehLocal.Message("Please select a Day Type.", clErrorHandling.MessageTypeEnum.Input_Error)
                Return False
            End If

            '---------------------------------------------------------------------

            inputBoatDay.BoatDayDescription = txtBoatDayDescription.Text

            ' Reaching here means the day type passed the check and all conversions succeeded.
            Return True
        Catch ex As Exception
            Call ehLocal.Message("Error updating class variables. UpdateVariables in dlgBoatDaySettings. " & vbCrLf & ex.Message, clErrorHandling.MessageTypeEnum.Input_Error)
            Return False

        End Try


    End Function
    ''' <summary>
    ''' Single layout path for the property slots, used by Initialize, adding, deleting and loading
    ''' from file. It hides all eight slots, then shows one for each inventory key other than the
    ''' location key and the known performance variables, in sorted key order. Each listbox is
    ''' filled with the empty marker plus that key's values and preselects the chosen value. Any
    ''' exception ends the fill quietly.
    ''' </summary>
    Private Sub lsbBoatDayConfigProp_Initialize(ByVal dcDefaultBoatDayConfig_ As Dictionary(Of String, String), ByVal dcBoatDayConfigAll_ As Dictionary(Of String, String()))

        Dim cBoatConfig As Integer

        ' Filters the arguments here as well, so callers that pass unfiltered dictionaries still
        ' get standalone-only properties.
        If RRPStandaloneVersion_L Then
            dcDefaultBoatDayConfig_ = PerfUtilities.FilterBoatDayConfig_RRPStandalone(dcDefaultBoatDayConfig_)
            dcBoatDayConfigAll_ = PerfUtilities.FilterBoatDayConfigInventory_RRPStandalone(dcBoatDayConfigAll_)
        End If

        ' Resets every slot to the unused state; the "Weight:" label text is the marker that
        ' BoatDayConfig, BoatDayConfigInventory and the add and click handlers test to skip a
        ' slot.
        For cBoatConfig = 0 To 7

            Me.PropertyLabel(cBoatConfig).Text = "Weight:"

            Me.PropertyListBox(cBoatConfig).Items.Clear()

            Me.PropertyListBox(cBoatConfig).Visible = False
            Me.PropertyLabel(cBoatConfig).Visible = False
            Me.PropertyButton(cBoatConfig).Visible = False


        Next cBoatConfig

        ' The "no properties" label stays visible unless at least one slot is filled below.
        lblBoatDayConfig_NoProps.Visible = True

        Try
            ' With no inventory the slots stay hidden and the menu states set in the designer or
            ' in Initialize are left as they are.
            If (IsNothing(dcBoatDayConfigAll_) OrElse dcBoatDayConfigAll_.Count = 0) Then Exit Sub

            Dim al As New List(Of String)

            '---> user inventory
            If (dcBoatDayConfigAll_.Count > 0) Then
                al = dcBoatDayConfigAll_.Keys.ToList()
                al.Sort()
            End If

            ' One key is at most the location entry, so there is nothing to show or delete, and
            ' only adding stays enabled.
            If (al.Count < 2) Then
                mnuAddBoatDayProperty.Enabled = True
                mnuDeleteBoatDayProperty.Enabled = False
                Exit Sub
            End If

            mnuDeleteBoatDayProperty.Enabled = True

            ' Sized for every key but one, which assumes one key is the location. Example: 4
            ' sorted keys give indices 0..2; if one is the location and the other three are kept,
            ' j ends at 2.
            Dim strDefaultConfigList(al.Count - 1 - 1) As String
            Dim j As Integer = -1


            For i As Integer = 0 To al.Count - 1
                ' Location has its own combo and known performance variable names are never shown
                ' as day properties, so both are left out of the slot list.
                If (al.Item(i) <> PROPERTY__LOCATION And Not PerfConstants.KNOWN_PERF_VARS.Contains(al.Item(i))) Then
                    j += 1
                    strDefaultConfigList(j) = al.Item(i)
                End If
            Next i

            ' Trims to the kept entries. Example: 4 keys, with the location and one known perf
            ' variable among them, leave j = 1 and two entries. With j = -1 the array becomes
            ' empty, UBound is -1 and the loop below does not run.
            ReDim Preserve strDefaultConfigList(j)

            ' Add stays enabled while fewer than six properties are listed; UBound 2, which means
            ' three properties, gives True.
            mnuAddBoatDayProperty.Enabled = UBound(strDefaultConfigList) < 5
            ' Only slots 0 to 5 are ever shown, so at most six properties appear and slots 6 and 7
            ' stay hidden with their "Weight:" label.
            For cBoatConfig = 0 To Math.Min(5, UBound(strDefaultConfigList))

                Me.PropertyLabel(cBoatConfig).Visible = True
                Me.PropertyListBox(cBoatConfig).Visible = True
                Me.PropertyListBox(cBoatConfig).Enabled = True
                lblBoatDayConfig_NoProps.Visible = False

                Me.PropertyLabel(cBoatConfig).Visible = True
                Me.PropertyLabel(cBoatConfig).Text = strDefaultConfigList(cBoatConfig)
                Dim PropertyStrings() As String = dcBoatDayConfigAll_.Item(strDefaultConfigList(cBoatConfig))
                Me.PropertyListBox(cBoatConfig).Items.Clear()
                ' The empty marker is always item 0; it is skipped in the inventory values below
                ' so that it appears only once.
                Me.PropertyListBox(cBoatConfig).Items.Add(cEMPTY_BOAT_DAY_PROPERTY)
                For i As Integer = 0 To UBound(PropertyStrings)
                    If (PropertyStrings(i) <> cEMPTY_BOAT_DAY_PROPERTY) Then
                        Me.PropertyListBox(cBoatConfig).Items.Add(PropertyStrings(i))
                        Me.PropertyListBox(cBoatConfig).Enabled = True
                    End If
                Next i

                ' Item 0 is selected first as the default, then the loop moves the selection to
                ' the stored value if one matches. A key missing from the selections throws, and
                ' the Catch stops filling the remaining slots.
                Dim strPropertySelection As String = dcDefaultBoatDayConfig_.Item(strDefaultConfigList(cBoatConfig))
                Me.PropertyListBox(cBoatConfig).SetSelected(0, True)
                For k As Integer = 0 To Me.PropertyListBox(cBoatConfig).Items.Count - 1
                    If (Me.PropertyListBox(cBoatConfig).Items.Item(k).ToString = strPropertySelection) Then
                        Me.PropertyListBox(cBoatConfig).SetSelected(k, True)
                        Exit For
                    End If
                Next k


            Next cBoatConfig


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Maps a slot index 0 to 7 onto its designer label; any other index returns the lblNothing
    ''' placeholder instead of Nothing. PropertyListBox and PropertyButton below follow the same
    ''' pattern.
    ''' </summary>
    Private ReadOnly Property PropertyLabel(ByVal iBoatDayConfigPropertyLabelIndex As Integer) As System.Windows.Forms.Label
        Get

            Select Case iBoatDayConfigPropertyLabelIndex
                Case 0
                    Return lblBoatDayConfigProp0
                Case 1
                    Return lblBoatDayConfigProp1
                Case 2
                    Return lblBoatDayConfigProp2
                Case 3
                    Return lblBoatDayConfigProp3
                Case 4
                    Return lblBoatDayConfigProp4
                Case 5
                    Return lblBoatDayConfigProp5
                Case 6
                    Return lblBoatDayConfigProp6
                Case 7
                    Return lblBoatDayConfigProp7

                Case Else
                    Return lblNothing
            End Select

        End Get

    End Property
    Private ReadOnly Property PropertyListBox(ByVal iBoatDayConfigPropertyListboxIndex As Integer) As System.Windows.Forms.ListBox
        Get
            Select Case iBoatDayConfigPropertyListboxIndex
                Case 0
                    Return lsbBoatDayConfigProp0
                Case 1
                    Return lsbBoatDayConfigProp1
                Case 2
                    Return lsbBoatDayConfigProp2
                Case 3
                    Return lsbBoatDayConfigProp3
                Case 4
                    Return lsbBoatDayConfigProp4
                Case 5
                    Return lsbBoatDayConfigProp5
                Case 6
                    Return lsbBoatDayConfigProp6
                Case 7
                    Return lsbBoatDayConfigProp7
                Case Else
                    Return lsbNothing
            End Select
        End Get

    End Property

    Private ReadOnly Property PropertyButton(ByVal iBoatDayConfigPropertyButtonIndex As Integer) As System.Windows.Forms.Button
        Get
            Select Case iBoatDayConfigPropertyButtonIndex
                Case 0
                    Return btnBoatDayConfig_EditField0
                Case 1
                    Return btnBoatDayConfig_EditField1
                Case 2
                    Return btnBoatDayConfig_EditField2
                Case 3
                    Return btnBoatDayConfig_EditField3
                Case 4
                    Return btnBoatDayConfig_EditField4
                Case 5
                    Return btnBoatDayConfig_EditField5
                Case 6
                    Return btnBoatDayConfig_EditField6
                Case 7
                    Return btnBoatDayConfig_EditField7

                Case Else
                    Return btnNothing
            End Select
        End Get

    End Property
    ''' <summary>
    ''' Rebuilt from the controls on each read. The location key holds the combo items, and each
    ''' used slot adds its label text as the key and its listbox items as the values, each list
    ''' passed through StringArray_ReorderAlphabetically. The result is a new dictionary, so callers
    ''' can change it before passing it back to lsbBoatDayConfigProp_Initialize.
    ''' </summary>
    Public ReadOnly Property BoatDayConfigInventory() As Dictionary(Of String, String())
        Get

            Dim dc As New Dictionary(Of String, String())

            Dim KeyStr() As String
            ' An empty combo still yields a one-item list holding the empty marker, so the
            ' location key is always present.
            If (cboLocation.Items.Count = 0) Then
                ReDim KeyStr(0)
                KeyStr(0) = cEMPTY_BOAT_DAY_PROPERTY
            Else
                ReDim KeyStr(cboLocation.Items.Count - 1)
                For i As Integer = 0 To cboLocation.Items.Count - 1
                    KeyStr(i) = cboLocation.Items.Item(i).ToString
                Next i
                KeyStr = CommonFilesUtil.modUtilities.StringArray_ReorderAlphabetically(KeyStr)
            End If

            dc.Add(PROPERTY__LOCATION, KeyStr)

            ' Unused slots, those still reading "Weight:", contribute nothing.
            For endIndex As Integer = 0 To 7
                If (PropertyLabel(endIndex).Text <> "Weight:") Then
                    ' If two slots carry the same label text, the later slot's values replace the
                    ' earlier ones.
                    If (dc.ContainsKey(PropertyLabel(endIndex).Text)) Then ' if previously present, delete
                        dc.Remove(PropertyLabel(endIndex).Text)
                    End If
                    If (PropertyListBox(endIndex).Items.Count = 0) Then
                        ReDim KeyStr(0)
                        KeyStr(0) = cEMPTY_BOAT_DAY_PROPERTY
                        dc.Add(PropertyLabel(endIndex).Text, KeyStr)
                    Else
                        ReDim KeyStr(PropertyListBox(endIndex).Items.Count - 1)
                        For i As Integer = 0 To PropertyListBox(endIndex).Items.Count - 1
                            KeyStr(i) = PropertyListBox(endIndex).Items.Item(i).ToString
                        Next i
                        KeyStr = CommonFilesUtil.modUtilities.StringArray_ReorderAlphabetically(KeyStr)
                        dc.Add(PropertyLabel(endIndex).Text, KeyStr)
                    End If
                End If

            Next endIndex

            ' In standalone mode the returned inventory only holds what the standalone filter
            ' keeps.
            If (Me.RRPStandaloneVersion_L) Then
                dc = PerfUtilities.FilterBoatDayConfigInventory_RRPStandalone(dc)
            End If

            ' Safety mechanism in case a previous version had added "Sailor weight" to the inventory.
            ' No "Sailor weight" property is added from this version onwards.
            If (dc.ContainsKey(strSET_UP_AND_FORECAST & VARIABLE_PROPERTY_SAILOR_WEIGHT)) Then
                ' The sailor-weight entry is dropped only when one of its values is exactly
                ' "Offshore"; otherwise it is kept.
                If (dc.Item(strSET_UP_AND_FORECAST & VARIABLE_PROPERTY_SAILOR_WEIGHT).Contains("Offshore")) Then
                    Try
                        Dim bln As Boolean = dc.Remove(strSET_UP_AND_FORECAST & VARIABLE_PROPERTY_SAILOR_WEIGHT)
                    Catch ex As Exception

                    End Try
                End If
            End If

            Return dc

        End Get

    End Property
    ''' <summary>
    ''' Current selection per property, read from the controls. The location comes from the combo
    ''' text and each used slot gives its first selected item, or the empty marker when nothing is
    ''' selected.
    ''' </summary>
    Public ReadOnly Property BoatDayConfig() As Dictionary(Of String, String)
        Get
            Dim dc As New Dictionary(Of String, String)
            ' Side effect of reading this property: an empty combo text selects item 0, which
            ' after a location edit is the empty marker. SelectedIndex 0 raises
            ' ArgumentOutOfRangeException if the combo has no items.
            If (cboLocation.Text = "") Then
                cboLocation.SelectedIndex = 0 'ideally, should be set to empty but must be in
                ' line with technical solution above
            End If
            dc.Add(PROPERTY__LOCATION, cboLocation.Text)

            For iBoatDayConfigPropertyIndex As Integer = 0 To 7
                If (PropertyLabel(iBoatDayConfigPropertyIndex).Text <> "Weight:") Then

                    If (dc.ContainsKey(PropertyLabel(iBoatDayConfigPropertyIndex).Text)) Then
                        Dim bln As Boolean = dc.Remove(PropertyLabel(iBoatDayConfigPropertyIndex).Text)
                    End If

                    ' A slot with no selection is recorded as the empty marker, so every used slot
                    ' always appears in the result.
                    If (PropertyListBox(iBoatDayConfigPropertyIndex).SelectedItems.Count = 0) Then
                        dc.Add(PropertyLabel(iBoatDayConfigPropertyIndex).Text, cEMPTY_BOAT_DAY_PROPERTY)
                    Else
                        dc.Add(PropertyLabel(iBoatDayConfigPropertyIndex).Text, PropertyListBox(iBoatDayConfigPropertyIndex).SelectedItems(0).ToString)
                    End If

                End If
            Next iBoatDayConfigPropertyIndex

            If (Me.RRPStandaloneVersion_L) Then
                dc = PerfUtilities.FilterBoatDayConfig_RRPStandalone(dc)
            End If

            Return dc
        End Get


    End Property
    ''' <summary>
    ''' Read from the label rather than the spinner; an empty or non-numeric label makes the Catch
    ''' leave the result at 0.
    ''' </summary>
    Public ReadOnly Property ConfigNum() As Integer

        Get

            ConfigNum = 0

            Try
                ConfigNum = CInt(lblConfigNum.Text)
            Catch ex As Exception
            End Try

        End Get
    End Property
    ''' <summary>
    ''' Builds a new comments object from the controls each time it is read. The date is parsed back
    ''' from the label text formatted in Initialize, DayGoals comes from the description box, and
    ''' CInt raises if the calibration quality text is not numeric.
    ''' </summary>
    Public ReadOnly Property DailyComments() As clDailyComments

        Get
            '260111 Adding Weather & Elec Comments
            Return New clDailyComments With {.BoatName = lblBoatName.Text, _
                                                     .dtDate = CDate(lblDate.Text), _
                                                     .DayGoals = txtBoatDayDescription.Text, _
                                                     .DayComments = txtDayComments.Text, _
                                                     .WeatherForecast = txtWeatherForecast.Text, _
                                                     .WeatherComments = txtWeatherComments.Text, _
                                                     .CalibrationComments = txtCalibrationComments.Text, _
                                                     .CalibrationQuality = CInt(numCalibrationQuality.Text), _
                                                     .PerformanceComments = txtPerformance.Text, _
                                                     .SailsComments = txtSails.Text, _
                                                     .ElectronicsComments = txtElectronics.Text, _
                                                     .TechnicalProblems = txtTechnicalProblems.Text}

        End Get
    End Property


    ''' <summary>
    ''' Resets the form to its blank state. Besides the comment boxes this also moves the location
    ''' to the empty marker, resets the day-type boxes and selects the empty marker in every
    ''' property listbox.
    ''' </summary>
    Private Sub ClearAllFields()

        Dim ex As Exception

        Try
            cboLocation.SelectedIndex = cboLocation.Items.IndexOf(cEMPTY_BOAT_DAY_PROPERTY)
        Catch ex
        End Try

        chkRacing.Checked = False
        chkOther.Checked = False
        chkWinLee.Checked = False
        chkCoastal.Checked = False
        ' After a clear, Offshore is the only day type left ticked, so OK does not fail the
        ' day-type check.
        chkOffshore.Checked = True

        For endIndex As Integer = 0 To 7
            ' Slots without the marker, such as hidden ones with no items, keep their current
            ' selection.
            For j As Integer = 0 To Me.PropertyListBox(endIndex).Items.Count - 1
                If (Me.PropertyListBox(endIndex).Items.Item(j).ToString = cEMPTY_BOAT_DAY_PROPERTY) Then
                    Me.PropertyListBox(endIndex).SetSelected(j, True)
                    Exit For
                End If
            Next j

        Next endIndex

        txtDayComments.Text = ""
        txtBoatDayDescription.Text = ""
        txtWeatherForecast.Text = ""
        txtWeatherComments.Text = ""
        txtCalibrationComments.Text = ""
        ' Calibration quality is reset to 0, while SetDailyCommentsControls falls back to 5 when
        ' the stored value cannot be assigned.
        numCalibrationQuality.Text = 0

        txtPerformance.Text = ""
        txtSails.Text = ""
        txtElectronics.Text = ""

    End Sub
    ''' <summary>
    ''' Copies inputBoatDay.DailyComments into the comment boxes; it is called by Initialize and
    ''' again after comments are loaded from a file.
    ''' </summary>
    Private Sub SetDailyCommentsControls()

        'fill form fields
        txtDayComments.Text = inputBoatDay.DailyComments.DayComments
        txtWeatherForecast.Text = inputBoatDay.DailyComments.WeatherForecast
        txtWeatherComments.Text = inputBoatDay.DailyComments.WeatherComments
        txtCalibrationComments.Text = inputBoatDay.DailyComments.CalibrationComments

        ' If the stored quality cannot be assigned to the control's text, 5 is shown instead.
        Try
            numCalibrationQuality.Text = inputBoatDay.DailyComments.CalibrationQuality
        Catch ex As Exception
            numCalibrationQuality.Text = 5
        End Try

        txtPerformance.Text = inputBoatDay.DailyComments.PerformanceComments
        txtSails.Text = inputBoatDay.DailyComments.SailsComments
        txtSailsUsed.Text = inputBoatDay.DailyComments.SailsUsed
        txtElectronics.Text = inputBoatDay.DailyComments.ElectronicsComments
        txtTechnicalProblems.Text = inputBoatDay.DailyComments.TechnicalProblems

    End Sub

    Private Sub dlgBoatDaySettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Leaves inputBoatDay as Clone produced it, apart from any daily comments loaded earlier from
    ''' a file.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Set Parent Boat Day Parameters and Daily Comments
        Try

            ' When validation fails the message has already been shown by UpdateClassVariables,
            ' and the dialog stays open for correction.
            If (Not Me.UpdateClassVariables()) Then
                Exit Sub
            End If
            DialogResult = System.Windows.Forms.DialogResult.OK

            Me.Close()

        Catch ex As Exception
            ehLocal.Message("Error Setting Boat Day Settings. Could not Send Boat Day Information to the Parent Form. " & vbCrLf & ex.Message, clErrorHandling.MessageTypeEnum.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills location, description, weights, day types and property selections from an event file
    ''' chosen by the user. Values in the file that are not yet allowed are added to a snapshot of
    ''' the inventory, and the slots are rebuilt from it.
    ''' </summary>
    Private Sub mnuLoadBoatDayFromEvFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadBoatDayFromEvFile.Click
        ' Load location, day types, weights and properties from an event file
        ofdOpenFile.Title = "Open BoatDay Event File"
        ofdOpenFile.FileName = ""
        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = "All files (*.*)|*.*"
        ofdOpenFile.InitialDirectory = strDefaultFolder

        ' Only the OK result is checked against Cancel, so any other result proceeds with the file
        ' name.
        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim strFileName As String = ofdOpenFile.FileName
        ' Remembers the folder before reading, so it is kept for the next dialog even if the read
        ' fails.
        strDefaultFolder = Path.GetDirectoryName(strFileName)

        Dim strErrorLine As String = ""
        Dim dt As New clData(ehLocal)
        Dim bdFromFile As clBoatDay = dt.ReadBoatDayParametersFromXMLFile(strFileName, strErrorLine)
        ' clData reports failure through strErrorLine; a non-empty value stops the load before any
        ' control is changed.
        If (strErrorLine <> "") Then
            ehLocal.Message("Error loading BoatDay properties from file. " & strErrorLine, clErrorHandling.MessageTypeEnum.Read_Error)
            Exit Sub
        End If

        ' A location unknown to the list is added to it, so the selection below always finds it.
        If (Not cboLocation.Items.Contains(bdFromFile.Location)) Then
            cboLocation.Items.Add(bdFromFile.Location)
        End If
        cboLocation.SelectedIndex = cboLocation.Items.IndexOf(bdFromFile.Location)

        txtBoatDayDescription.Text = bdFromFile.BoatDayDescription
        numCrewWeight.Value = CType(bdFromFile.CrewWeight, Decimal)
        numExtraWeight.Value = CType(bdFromFile.ExtraWeight, Decimal)

        chkRacing.Checked = bdFromFile.HasDayType(DayTypeEnum.Racing)
        chkOther.Checked = bdFromFile.HasDayType(DayTypeEnum.Other)
        chkWinLee.Checked = bdFromFile.HasDayType(DayTypeEnum.WinLee)
        chkCoastal.Checked = bdFromFile.HasDayType(DayTypeEnum.Coastal)
        chkOffshore.Checked = bdFromFile.HasDayType(DayTypeEnum.Offshore)

        Try
            ' Both snapshots are taken before the file's property values are read, so the current
            ' selections can be restored for properties the file does not mention.
            Dim dcInventory As Dictionary(Of String, String()) = Me.BoatDayConfigInventory
            Dim dcCurrentConfig As Dictionary(Of String, String) = Me.BoatDayConfig
            Dim dcFileConfig As Dictionary(Of String, String) = dt.ReadBoatDayConfigsFromEventFile(strFileName, dcInventory, strErrorLine)
            If (strErrorLine <> "") Then
                ehLocal.Message("Error loading BoatDay properties from file. " & strErrorLine, clErrorHandling.MessageTypeEnum.Read_Error)
                Exit Sub
            End If

            'add the file's property values to the inventory
            For Each strKey As String In dcFileConfig.Keys
                ' A file value equal to the current selection is already a listbox item and so
                ' already in the inventory; only other unseen values are appended.
                If (dcInventory.ContainsKey(strKey)) Then
                    If (dcFileConfig(strKey) <> dcCurrentConfig(strKey)) Then
                        If (Not dcInventory(strKey).Contains(dcFileConfig(strKey))) Then
                            Dim strItems() As String = dcInventory(strKey)
                            ' Grows the array by one slot for the new value. Example: a list of 3
                            ' values has Length 3, ReDim Preserve to upper bound 3 gives 4
                            ' entries, and the value goes in at index 3.
                            ReDim Preserve strItems(strItems.Length)
                            strItems(UBound(strItems)) = dcFileConfig(strKey)
                            dcInventory(strKey) = strItems
                        End If
                    End If
                Else
                    ' A property the inventory does not know gets a new list: the empty marker
                    ' alone, or the marker followed by the file's value.
                    Dim strNewItems() As String
                    If (dcFileConfig(strKey) = cEMPTY_BOAT_DAY_PROPERTY) Then
                        ReDim strNewItems(0)
                        strNewItems(0) = cEMPTY_BOAT_DAY_PROPERTY
                    Else
                        ReDim strNewItems(1)
                        strNewItems(0) = cEMPTY_BOAT_DAY_PROPERTY
                        strNewItems(1) = dcFileConfig(strKey)
                    End If
                    dcInventory.Add(strKey, strNewItems)
                End If
            Next

            'keep current selections for properties not in the file
            For Each strKey As String In dcCurrentConfig.Keys
                ' Properties present in the form but absent from the file keep their current
                ' selection instead of falling back to the marker.
                If (Not dcFileConfig.ContainsKey(strKey)) Then
                    dcFileConfig.Add(strKey, dcCurrentConfig(strKey))
                End If
            Next

            ' The merged selections and inventory rebuild all slots; in standalone mode they are
            ' filtered there.
            Call lsbBoatDayConfigProp_Initialize(dcFileConfig, dcInventory)

        Catch ex As Exception
            ehLocal.Message("Error loading BoatDay properties from file. " & vbCrLf & ex.Message, clErrorHandling.MessageTypeEnum.Read_Error)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the location list in the shared list editor and then rebuilds the combo with the empty
    ''' marker first. The selection moves to the first newly added name in sorted order, or else
    ''' returns to the previous selection.
    ''' </summary>
    Private Sub btnEditLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditLocation.Click
        'Edit the list of locations in the inventory file
        Dim strPreviousSelection As String = CStr(cboLocation.SelectedItem)

        ' CStr of a missing selection gives Nothing, which compares equal to "", so the first item
        ' becomes the fallback selection.
        If (strPreviousSelection = "") Then
            If (cboLocation.Items.Count > 0) Then
                strPreviousSelection = cboLocation.Items.Item(0)
            End If
        End If

        Dim arlCurList As New List(Of String)

        For Each strBD As String In cboLocation.Items
            If (strBD <> cEMPTY_BOAT_DAY_PROPERTY) Then
                arlCurList.Add(strBD)
            End If
        Next

        ' The editor gets the list without the empty marker; the marker is put back at the top
        ' after editing.
        Dim dlgList As New CommonFilesUtil.dlgSelectFromList(arlCurList, (New String() {""}).ToList(), True, True, "Edit Location List [" & PROPERTY__LOCATION & "]")
        dlgList.ValidChars = strValidChars

        If (dlgList.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
            dlgList.Dispose()
            Exit Sub
        End If

        ' Procure Location List.  

        Dim arlNewList As List(Of String)
        arlNewList = dlgList.AllItems
        dlgList.Dispose()
        arlNewList.Sort()
        ' Picks the first added location. Example: old list A, C and new list A, B, C, D sorted
        ' gives B; the rebuilt combo holds the marker, A, B, C, D and B is selected at index 2.
        If (arlNewList.Count > 0) Then
            For Each strLocation As String In arlNewList
                If (Not arlCurList.Contains(strLocation)) Then
                    strPreviousSelection = strLocation
                    Exit For
                End If
            Next
        End If

        'update list
        If (arlNewList.Contains(cEMPTY_BOAT_DAY_PROPERTY)) Then
            Dim bln As Boolean = arlNewList.Remove(cEMPTY_BOAT_DAY_PROPERTY)
        End If
        ' Removing the marker and then inserting it at index 0 keeps exactly one marker, always
        ' first.
        arlNewList.InsertRange(0, {cEMPTY_BOAT_DAY_PROPERTY})

        Try

            cboLocation.Items.Clear()

            cboLocation.Items.AddRange(arlNewList.ToArray())

            cboLocation.SelectedIndex = 0

            ' Index 0, the marker, stays selected when the previous selection was empty, was the
            ' marker or is no longer in the list.
            If (strPreviousSelection <> "") Then
                If (strPreviousSelection <> cEMPTY_BOAT_DAY_PROPERTY) Then
                    If cboLocation.Items.Count > 1 Then
                        For i As Integer = 1 To cboLocation.Items.Count
                            If strPreviousSelection = cboLocation.Items(i) Then
                                cboLocation.SelectedIndex = i
                                Exit For
                            End If
                        Next i
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Asks for a new property name and a comma-separated value list, checks both, adds them to an
    ''' inventory snapshot and rebuilds the slots with the new property set to its first value. Each
    ''' check that fails shows a message or returns without changing anything.
    ''' </summary>
    Private Sub mnuAddBoatDayProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddBoatDayProperty.Click
        ' Open Default file.. and read..
        If (RRPStandaloneVersion_L) Then
            Exit Sub
        End If

        ' Counts the slots in use, meaning those whose label no longer reads "Weight:".
        Dim iAssignedByUser As Int16 = 0
        For iBoatDayConfigPropertyIndex As Integer = 0 To 7
            If (PropertyLabel(iBoatDayConfigPropertyIndex).Text <> "Weight:") Then
                iAssignedByUser += 1
            End If
        Next iBoatDayConfigPropertyIndex

        ' Refuses a new property once five slots are in use.
        If iAssignedByUser >= 5 Then
            Dim msgRet As MsgBoxResult = MsgBox("Cannot add another property." & vbCrLf & vbCrLf & "A total of five model properties are supported.", MsgBoxStyle.Exclamation, "Add Property Failed")
            Exit Sub
        End If

        Dim dcBoatDayConfigInventory As Dictionary(Of String, String()) = Me.BoatDayConfigInventory
        Dim strPropertyName As String = InputBox("Enter a property name." & vbCrLf & vbCrLf & "Property name must contain only the characters:" & vbCrLf & vbCrLf & " ""ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_+&()-,. %""" _
                                                 , "Add New BoatDayConfig Property Name", "")

        ' InputBox returns "" on Cancel, so cancelling and entering nothing both end here; the
        ' location key name is refused because it has its own combo.
        If (strPropertyName = "" Or strPropertyName = PROPERTY__LOCATION) Then
            Exit Sub
        End If
        ' A name equal to a known performance variable would be excluded from the slots by
        ' lsbBoatDayConfigProp_Initialize, so it is rejected here.
        If (PerfConstants.KNOWN_PERF_VARS.Contains(strPropertyName)) Then
            MsgBox("Can not add new property. Property name matches an existing perf variable.", MsgBoxStyle.Exclamation, "BoatDay Properties")
            Exit Sub
        End If

        ' Duplicate names are refused; Dictionary.Add below would otherwise throw for an existing
        ' key.
        If (dcBoatDayConfigInventory.ContainsKey(strPropertyName)) Then
            Dim tmp As MsgBoxResult = MsgBox("Can not add new property. Inventory already contains a property with this name.", MsgBoxStyle.Exclamation, "BoatDay Properties")
            Exit Sub
        End If

        If (CommonFilesUtil.modUtilities.HasIllegalCharacter(strPropertyName, strValidChars)) Then
            MsgBox("Can not add a new property named, '" & CommonFilesUtil.modUtilities.GetIllegalCharactersForDisplay(strPropertyName, strValidChars), MsgBoxStyle.Exclamation, "BoatDay Properties")
            Exit Sub
        End If

        Dim strPropertyList As String = InputBox("Enter a list of properties with their weight for '" & strPropertyName & "'." & vbCrLf & vbCrLf & "Each property on the list must at least one unique character per item.", _
            "Enter properties list", "Item1,Item2")

        ' An empty value list, including a cancelled prompt, stops the add.
        If strPropertyList = "" Then
            Dim tmp As MsgBoxResult = MsgBox("Change minnimum comment length failed. '" & strPropertyName & "', must be at least one chararcter long.", MsgBoxStyle.Exclamation, "BoatDay Properties")
            Exit Sub
        End If

        ' Each comma-separated piece becomes one allowed value. Example: "Light,Heavy" gives two
        ' values, and the marker is appended below to make three.
        Dim Properties() As String = Split(strPropertyList, ",")
        For iProperty As Integer = 0 To UBound(Properties)
            If CommonFilesUtil.modUtilities.HasIllegalCharacter(Properties(iProperty), strValidChars) Then
                Dim tmp As MsgBoxResult = MsgBox("Can not add a new Property named, '" & Properties(iProperty) & "'.  It contains illegal characters (" & CommonFilesUtil.modUtilities.GetIllegalCharactersForDisplay(Properties(iProperty), strValidChars), MsgBoxStyle.Exclamation, "BoatDay Properties")
                Exit Sub
            End If
        Next iProperty

        Dim arlEditorPropertyList As New List(Of String)

        ' The first repeated value stops the add, so the stored list never holds the same value
        ' twice.
        For iProperty As Integer = 0 To UBound(Properties)
            If (arlEditorPropertyList.Contains(Properties(iProperty))) Then
                Dim tmp As MsgBoxResult = MsgBox("Can not add a new Property named, '" & Properties(iProperty) & "'.  (duplicated).", MsgBoxStyle.Exclamation, "BoatDay Properties")
                Exit Sub
            End If

            arlEditorPropertyList.Add(Properties(iProperty))
        Next iProperty

        ' The empty marker is appended when missing so that the property can always be left unset.
        If Not Properties.Contains(cEMPTY_BOAT_DAY_PROPERTY) Then
            ReDim Preserve Properties(UBound(Properties) + 1)
            Properties(UBound(Properties)) = cEMPTY_BOAT_DAY_PROPERTY
        End If

        dcBoatDayConfigInventory.Add(strPropertyName, Properties)

        Dim dcProperties As Dictionary(Of String, String) = Me.BoatDayConfig
        ' The new property starts on its first typed value; the other properties keep their
        ' current selections.
        dcProperties.Add(strPropertyName, Properties(0))

        Call lsbBoatDayConfigProp_Initialize(dcProperties, dcBoatDayConfigInventory)

    End Sub
    ''' <summary>
    ''' Click handler attached in Initialize to all eight property labels. It edits the clicked
    ''' slot's value list with the same rules as the location editor and then reselects a value in
    ''' that slot's listbox only.
    ''' </summary>
    Private Sub lsbBoatDayConfigPropDropDownItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        Dim strProperty As String = ""
        Dim Index As Integer = -1

        'Find the 0 to 7 index of the listbox/Propertyname
        For i As Integer = 0 To 7
            ' The sender is matched by reference against each slot label; a click on an unused
            ' slot leaves Index at -1 and the handler returns.
            If (sender Is Me.PropertyLabel(i)) Then
                If (PropertyLabel(i).Text <> "Weight:") Then

                    strProperty = Me.PropertyLabel(i).Text
                    Index = i

                    Exit For

                End If
            End If
        Next

        If (strProperty = "" Or Index = -1) Then
            Exit Sub

        End If

        Dim strCurFieldSelected As String = ""

        ' The current selection is kept so it can be restored after the list is rebuilt.
        If (Me.PropertyListBox(Index).SelectedItems.Count > 0) Then
            strCurFieldSelected = CStr(Me.PropertyListBox(Index).SelectedItems.Item(0))
        End If

        Dim arlCurList As New List(Of String)

        For Each strField As String In Me.PropertyListBox(Index).Items
            If (strField <> cEMPTY_BOAT_DAY_PROPERTY) Then
                arlCurList.Add(strField)
            End If
        Next

        ' The editor gets the values without the empty marker, which is put back at index 0
        ' afterwards.
        Dim dlgList As New CommonFilesUtil.dlgSelectFromList(arlCurList, (New String() {""}).ToList(), True, True, "Edit Field Name List [" & strProperty)
        dlgList.ValidChars = strValidChars
        If (dlgList.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
            dlgList.Dispose()
            Exit Sub
        End If

        ' Procure Field List.  

        Dim arlNewList As List(Of String) = dlgList.AllItems
        dlgList.Dispose()


        ' As with locations, the first new value in sorted order becomes the selection, replacing
        ' the previous one.
        arlNewList.Sort()
        If (arlNewList.Count > 0) Then
            For Each strLocation As String In arlNewList
                If (Not arlCurList.Contains(strLocation)) Then
                    strCurFieldSelected = strLocation
                    Exit For
                End If
            Next
        End If

        'update list
        If (arlNewList.Contains(cEMPTY_BOAT_DAY_PROPERTY)) Then
            arlNewList.Remove(cEMPTY_BOAT_DAY_PROPERTY)
        End If
        ' Keeps exactly one marker and places it first, matching the layout built by
        ' lsbBoatDayConfigProp_Initialize.
        arlNewList.InsertRange(0, {cEMPTY_BOAT_DAY_PROPERTY})

        Try

            Me.PropertyListBox(Index).Items.Clear()

            Me.PropertyListBox(Index).Items.AddRange(arlNewList.ToArray())

            Me.PropertyListBox(Index).SetSelected(0, True)

            ' Index 0, the marker, stays selected when the kept selection was empty, was the
            ' marker or is no longer present.
            If (strCurFieldSelected <> "") Then
                If (strCurFieldSelected <> cEMPTY_BOAT_DAY_PROPERTY) Then
                    If Me.PropertyListBox(Index).Items.Count > 1 Then
                        For i As Integer = 1 To Me.PropertyListBox(Index).Items.Count
                            If strCurFieldSelected = Me.PropertyListBox(Index).Items(i) Then
                                Me.PropertyListBox(Index).SetSelected(i, True)
                                Exit For
                            End If
                        Next i
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Lets the user pick a property from a snapshot of the inventory, confirms, removes it from
    ''' the snapshot and from the current selections, then rebuilds the slots. Location cannot be
    ''' deleted.
    ''' </summary>
    Private Sub mnuDeleteBoatDayProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteBoatDayProperty.Click
        ' Open Default file.. and read..

        If (RRPStandaloneVersion_L) Then
            Exit Sub
        End If

        Dim dcBoatDayInventory As Dictionary(Of String, String()) = Me.BoatDayConfigInventory
        ' With two keys or fewer, location plus at most one property, nothing is offered for
        ' deletion.
        If (dcBoatDayInventory.Count <= 2) Then
            Exit Sub
        End If

        Dim dlgDelete As New dlgBoatDayConfig_ManagePropertiesAndFields

        Dim arlNewList As New List(Of String)

        If (dcBoatDayInventory.Count > 0) Then
            arlNewList = dcBoatDayInventory.Keys.ToList()
            arlNewList.Sort()
        End If

        ' The picker lists all inventory keys, including the location key, which is refused after
        ' the choice.
        dlgDelete.InitializeDeleteProperty(arlNewList.ToArray())

        If (dlgDelete.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
            dlgDelete.Dispose()
            Exit Sub
        End If

        Dim strDeleteProperty As String = dlgDelete.PropertyName
        dlgDelete.Dispose()
        Dim bln As Boolean

        If (strDeleteProperty = PROPERTY__LOCATION) Then
            Dim tmp As MsgBoxResult = MsgBox("Delete property Failed. '" & PROPERTY__LOCATION & "' property not allowed.", MsgBoxStyle.Exclamation, "BoatDay Properties")
            Exit Sub
        End If

        Dim strButtons As MsgBoxStyle = MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical
        ' Asks for confirmation with OK and Cancel; only Cancel stops the deletion.
        Dim userSelection As MsgBoxResult = MsgBox("Deleting the property, '" & strDeleteProperty & "', cannot be undone." & vbCrLf & vbCrLf & "Press 'OK' to proceed.", strButtons, "Delete property")
        If (userSelection = MsgBoxResult.Cancel) Then
            Exit Sub
        End If


        ' Removing from the snapshot only affects what the rebuilt slots show.
        bln = dcBoatDayInventory.Remove(strDeleteProperty)

        Dim dc As Dictionary(Of String, String) = Me.BoatDayConfig

        ' Removing the property from the selections as well keeps the two dictionaries in step for
        ' the rebuild.
        dc.Remove(strDeleteProperty)

        Call lsbBoatDayConfigProp_Initialize(dc, dcBoatDayInventory)

    End Sub

    ''' <summary>
    ''' Mirrors the spinner into lblConfigNum, which ConfigNum and UpdateClassVariables read.
    ''' </summary>
    Private Sub numConfigNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numConfigNum.ValueChanged
        If (blnInitializing) Then Exit Sub

        lblConfigNum.Text = CStr(numConfigNum.Value)
    End Sub

    ''' <summary>
    ''' Loads daily comments from a file chosen by the user, either merged with or replacing those
    ''' on the form. The form's current comment boxes are copied into inputBoatDay first so that
    ''' unsaved edits count as existing comments.
    ''' </summary>
    Private Sub mnuLoadDailyCommentsFromFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLoadDailyCommentsFromFile.Click
        'if exists, this file must be on level "boat/DC/MMDDYY"
        'File should be named with the following convention ( where x = number of files for the day)
        '   COPYCOMMENTS[x].ev where x = a unique number for that day. 

        Dim strErrorLine As String = ""

        Dim dcDailyComments As New clDailyComments
        ' Clears earlier log messages before a new load.
        ehLocal.Clear(clErrorHandling.MessageTypeEnum.Log)


        ofdOpenFile.ReadOnlyChecked = True
        ofdOpenFile.Filter = "All files (*.*)|*.*"
        ofdOpenFile.InitialDirectory = strDefaultFolder

        'Open Default file.. and read..
        If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        If (ofdOpenFile.FileName = "") Then Exit Sub

        ' Copying the boxes into the working copy first lets HasComments see text typed since
        ' Initialize, and gives MergeWith the current text to merge with.
        inputBoatDay.DailyComments = Me.DailyComments
        Dim bAppend As Boolean

        ' With no existing comments bAppend keeps its default False, so the file's comments
        ' replace the empty ones without a prompt.
        If (inputBoatDay.DailyComments.HasComments()) Then
            Dim ResponseComments As MsgBoxResult = MsgBox("Adding Daily Comments. Continue?" & vbCrLf & vbCrLf & "Previous Daily Comments already exist. Existing daily comments will be appended if new comments are added." & vbCrLf & vbCrLf & "To overwrite current comments, first clear the edit boxes using the ""Tools"" menu.", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNoCancel)
            ' Only No clears the form and replaces the comments. Yes appends and Cancel stops.
            If (ResponseComments = MsgBoxResult.Cancel) Then
                Exit Sub
            ElseIf (ResponseComments = MsgBoxResult.No) Then
                'erase daily comments
                Call ClearAllFields()
                bAppend = False
            Else
                bAppend = True
            End If
        End If

        Try
            ' The folder is remembered before reading, even if the file turns out to hold no
            ' comments.
            strDefaultFolder = Path.GetDirectoryName(ofdOpenFile.FileName)

            Dim dt As New clData(Nothing)
            dcDailyComments = dt.ReadDailyCommentsFromXMLFile(ofdOpenFile.FileName, strErrorLine)
            ' A reported error or a Nothing result stops here, and the comments already on the
            ' form stay as they are.
            If (strErrorLine <> "" OrElse IsNothing(dcDailyComments)) Then
                ehLocal.Message("Error loading daily comments. Comments not found or file not found. " & vbCrLf & strErrorLine, clErrorHandling.MessageTypeEnum.File_Error)
                Exit Sub
            End If
            ' Yes appends through MergeWith; No has already run ClearAllFields and replaces the
            ' comments with the file's.
            If (bAppend) Then
                inputBoatDay.DailyComments = inputBoatDay.DailyComments.MergeWith(dcDailyComments)
            Else
                inputBoatDay.DailyComments = dcDailyComments
            End If


            ' Redisplays the merged or replaced comments in the boxes.
            SetDailyCommentsControls()

        Catch ex As Exception
            ehLocal.Message("Error loading daily comments.", clErrorHandling.MessageTypeEnum.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only an explicit No cancels; ClearAllFields also resets location, day types and property
    ''' selections, not just the text boxes.
    ''' </summary>
    Private Sub mnuClearAll_Click(sender As Object, e As EventArgs) Handles mnuClearAll.Click
        If (MsgBox("Are you sure you want to clear all text boxes?", MsgBoxStyle.YesNo) = MsgBoxResult.No) Then Exit Sub
        Call ClearAllFields()
    End Sub

End Class
