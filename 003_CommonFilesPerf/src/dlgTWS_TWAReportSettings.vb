' A settings dialog for a report that bins data by two wind quantities. It collects the bin edges,
' how each segment is weighted (time or distance), whether to use all data points or phases, a
' port/starboard split, an optional per-sail filter, a maximum segment duration, and a time range
' (all, between two times, between two events, or between two wand times). The caller runs
' Initialize once. Initialize records which options are allowed, registers persistable controls in
' hashNameControlMap, restores the last settings file, fills the sail and event lists and
' validates. Every change handler calls ValuesAreValid, which keeps enabled and visible states in
' step with the choices and sets error icons. OK validates, writes the settings file back and
' closes with OK, after which the caller reads the result properties; presets load and save the
' same registered controls as XML.
Imports CommonFilesUtil

Public Class dlgTWS_TWAReportSettings
    ' TYPES
    Public Enum ReportTypeEnum
        ''' <summary>
        ''' Time is chosen by rdbTime; the getter returns Distance whenever rdbTime is not checked.
        ''' </summary>
        Time
        Distance
    End Enum

    Public Enum ReportDataTypeEnum
        ''' <summary>
        ''' AllData corresponds to rdbDatapoints and Phases to rdbPhases; the setter treats any
        ''' value other than Phases as AllData.
        ''' </summary>
        AllData
        Phases
    End Enum

    ' FIELDS
    Dim dDefaultTWSBin() As Double
    ''' <summary>
    ''' Both default bin arrays come from Initialize; the reset buttons push them back into the text
    ''' boxes through the TWSBin and TWABin setters.
    ''' </summary>
    Dim dDefaultTWABin() As Double
    ''' <summary>
    ''' Maps control name to control for every settings read, write and preset call. It is filled in
    ''' Initialize with Hashtable.Add, which throws on a duplicate key, so Initialize can run only
    ''' once per dialog instance.
    ''' </summary>
    Dim hashNameControlMap As New Hashtable
    ''' <summary>
    ''' Settings are restored from this file in Initialize and rewritten on OK; an empty path or a
    ''' missing file skips both steps.
    ''' </summary>
    Dim INIFilePath As String
    ''' <summary>
    ''' Passed along with INIFilePath to the read and write calls.
    ''' </summary>
    Dim xmlPresetPath As String
    Dim xmlDefaultPresetsDir As String
    ''' <summary>
    ''' The last file picked in the load or save dialog; while it names no existing file, both
    ''' dialogs open in xmlDefaultPresetsDir instead.
    ''' </summary>
    Dim xmlSelectPresetFileName As String
    ''' <summary>
    ''' The allow flags are set once in Initialize and checked again in ApplyPreset, so a preset
    ''' cannot turn on an option that was disallowed.
    ''' </summary>
    Dim bAllowDataBetweenWands As Boolean
    Dim bAllowEvents As Boolean
    Dim bAllowPhases As Boolean
    Dim bAllowPerSail As Boolean
    ''' <summary>
    ''' May be Nothing. Code indexes its Ev array with combo box SelectedIndex values, which line up
    ''' with Ev because Initialize adds exactly one item per event, in Ev order.
    ''' </summary>
    Dim elEvents As PerformanceObjects.clEvents
    ''' <summary>
    ''' If either wand time is DateTime.MinValue, the between-wands option stays disabled.
    ''' </summary>
    Dim dtWand1 As DateTime
    Dim dtWand2 As DateTime
    Dim bAllowSegmentMaxTime As Boolean

    ' RESULT PROPERTIES
    ''' <summary>
    ''' Split the data into port/starboard bins
    ''' </summary>
    Public ReadOnly Property SplitPortStbd() As Boolean
        Get
            If chkSplitPortStbd.Checked Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Distribute a segment by either distance or time
    ''' </summary>
    Public Property ReportTime() As ReportTypeEnum
        Get
            If rdbTime.Checked Then
                Return ReportTypeEnum.Time
            Else
                Return ReportTypeEnum.Distance
            End If
        End Get
        Set(ByVal value As ReportTypeEnum)
            Select Case value
                Case ReportTypeEnum.Time
                    rdbTime.Checked = True
                Case ReportTypeEnum.Distance
                    rdbDistance.Checked = True
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Return all data or use phases
    ''' </summary>
    Public Property ReportDataType() As ReportDataTypeEnum
        Get
            If rdbDatapoints.Checked Then
                Return ReportDataTypeEnum.AllData
            ElseIf rdbPhases.Checked Then
                Return ReportDataTypeEnum.Phases
            End If
        End Get
        Set(ByVal value As ReportDataTypeEnum)
            If value = ReportDataTypeEnum.Phases Then
                rdbPhases.Checked = True
            Else
                rdbDatapoints.Checked = True
            End If
        End Set
    End Property

    Public Property StatsPerSails() As Boolean
        Get
            Return chkStatsPerSail.Checked
        End Get
        Set(ByVal value As Boolean)
            chkStatsPerSail.Checked = value
            ' Validation re-runs only for its side effects, so the sail list and the reef checkbox
            ' follow the new check state; the returned flag is not used.
            Dim bValid As Boolean = ValuesAreValid()
        End Set
    End Property

    Public Property SelectedSails() As List(Of String)
        Get
            ' An empty list means no per-sail filtering. It is returned when there are no sails,
            ' when none are selected, or when per-sail stats is off.
            If ddcSails.ItemsCount = 0 OrElse ddcSails.SelectedItemsCount = 0 OrElse chkStatsPerSail.Checked = False Then
                Return New List(Of String)
            Else
                Dim lstSails As New List(Of String)
                If ddcSails.SelectedItemsCount > 0 Then
                    ' With reefs ignored, the reef suffix is stripped and the results are merged,
                    ' keeping the first occurrence. For example, selecting "Main", "Main R1" and
                    ' "Main R2" yields just "Main": "Main R1" and "Main R2" both become "Main" and
                    ' fail the Contains test.
                    If chkIgnoreReefs.Checked Then
                        Dim sSails() As String = ddcSails.SelectedItems
                        For i As Integer = 0 To UBound(sSails)
                            ' these are in order from highest # or reefs to the lowest
                            If sSails(i).EndsWith(" R6") Then sSails(i) = sSails(i).Replace(" R6", "")
                            If sSails(i).EndsWith(" R5") Then sSails(i) = sSails(i).Replace(" R5", "")
                            If sSails(i).EndsWith(" R4") Then sSails(i) = sSails(i).Replace(" R4", "")
                            If sSails(i).EndsWith(" R3") Then sSails(i) = sSails(i).Replace(" R3", "")
                            If sSails(i).EndsWith(" R2") Then sSails(i) = sSails(i).Replace(" R2", "")
                            If sSails(i).EndsWith(" R1") Then sSails(i) = sSails(i).Replace(" R1", "")
                            If lstSails.Contains(sSails(i)) = False Then
                                lstSails.Add(sSails(i))
                            End If
                        Next
                    Else
                        ' Without ignoring reefs, the selected names pass through as they are,
                        ' suffixes included.
                        lstSails.AddRange(ddcSails.SelectedItems)
                    End If

                End If
                Return lstSails
            End If
        End Get
        Set(ByVal value As List(Of String))
            ' The setter is ignored until Initialize has filled the list. Incoming names are
            ' de-duplicated and sorted before selection; ApplyPreset and Initialize call it with
            ' the comma string held in txtSelSails, split into a list.
            If ddcSails.ItemsCount = 0 Then Exit Property
            If IsNothing(value) Then Exit Property
            value = value.Distinct.ToList
            value.Sort()
            ddcSails.SelectedItems = value.ToArray
        End Set
    End Property

    Public Property IgnoreReefs() As Boolean
        Get
            Return chkIgnoreReefs.Checked
        End Get
        Set(ByVal value As Boolean)
            chkIgnoreReefs.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' double array of TWS bins
    ''' </summary>
    Public Property TWSBin() As Double()
        Get
            ' parse txtTWSBin
            txtTWSBin.Text = RemoveIllegalCharacters(txtTWSBin.Text, "0123456789.,")

            ' Reading this property first rewrites the visible text through
            ' RemoveIllegalCharacters, with digits, period and comma as the kept set. Values are
            ' then split on commas. For example, "12,8,8,20" gives 12, 8, 8, 20; the second 8 is
            ' skipped and the sort yields {8, 12, 20}.
            Dim sVals() As String = Split(txtTWSBin.Text, ",")
            ' Any exception during parsing makes the getter return Nothing rather than a partial
            ' array, so callers see either Nothing or a sorted, duplicate-free array.
            Try
                Dim dList As New List(Of Double)
                For i As Integer = 0 To UBound(sVals)
                    If modUtilities.IsNumeric(sVals(i)) Then
                        If dList.Contains(CDbl(sVals(i))) Then
                            ' skip it
                        Else
                            dList.Add(CDbl(sVals(i)))
                        End If
                    End If
                Next
                ' Sorting makes the order typed in the box irrelevant to the bins produced.
                dList.Sort()
                Return dList.ToArray
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Double())
            ' The setter joins the values with commas and no trailing comma, e.g. {0, 6, 12}
            ' becomes "0,6,12". An empty array leaves the box empty because UBound is -1. A
            ' Nothing array makes UBound throw, and the Catch also leaves the box empty.
            txtTWSBin.Text = ""
            Try
                For i As Integer = 0 To UBound(value)
                    txtTWSBin.Text = txtTWSBin.Text & IIf(txtTWSBin.Text = "", "", ",") & value(i)
                Next
            Catch ex As Exception
                txtTWSBin.Text = ""
            End Try
        End Set
    End Property

    Public Property TWABin() As Double()
        Get
            ' parse txtTWABin
            txtTWABin.Text = RemoveIllegalCharacters(txtTWABin.Text, "0123456789.,")

            ' Parsed the same way as TWSBin: illegal characters are removed, then the values are
            ' split on commas, de-duplicated and sorted ascending.
            Dim sVals() As String = Split(txtTWABin.Text, ",")
            Try
                Dim dList As New List(Of Double)
                For i As Integer = 0 To UBound(sVals)
                    If modUtilities.IsNumeric(sVals(i)) Then
                        If dList.Contains(CDbl(sVals(i))) = False Then
                            dList.Add(CDbl(sVals(i)))
                        End If
                    End If
                Next
                dList.Sort()
                Return dList.ToArray
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Double())
            ' Same joining as the TWSBin setter; an empty or Nothing array leaves the text box
            ' empty.
            txtTWABin.Text = ""
            Try
                For i As Integer = 0 To UBound(value)
                    txtTWABin.Text = txtTWABin.Text & IIf(txtTWABin.Text = "", "", ",") & value(i)
                Next
            Catch ex As Exception
                txtTWABin.Text = ""
            End Try
        End Set
    End Property

    Public Property TwaAtTop() As Boolean
        Get
            Return chkTwaAtTop.Checked
        End Get
        Set(ByVal value As Boolean)
            chkTwaAtTop.Checked = value
        End Set
    End Property

    Public Property TwaAsc As Boolean
        Get
            Return chkTWAAsc.Checked
        End Get
        Set(value As Boolean)
            chkTWAAsc.Checked = value
        End Set
    End Property
    Public Property TwsAsc As Boolean
        Get
            Return chkTWSAsc.Checked
        End Get
        Set(value As Boolean)
            chkTWSAsc.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Apply XElement containing preferences
    ''' </summary>
    Public Sub ApplyPreset(ByVal xEl As Xml.Linq.XElement)
        ' A Nothing element is ignored, leaving all controls as they are.
        If IsNothing(xEl) Then Exit Sub
        Dim sError As String = ""
        ' Values are matched to controls by the names registered in hashNameControlMap, so a
        ' preset can only change the controls added in Initialize.
        Dim br As Boolean = ApplyFormControlsXMLElement(xEl, hashNameControlMap, sError)

        ' default settings
        If rdbTime.Checked Then
            ' The net effect of this chain is to keep whichever of Time or Distance the preset
            ' checked, falling back to Time when neither is checked.
            rdbTime.Checked = True
        ElseIf rdbDistance.Checked Then
            rdbDistance.Checked = True
        Else
            rdbTime.Checked = True
        End If
        ' A preset cannot leave a disallowed range option selected; the choice falls back to all
        ' times.
        If bAllowDataBetweenWands = False And rdbBetweenWands.Checked Then
            rdbAllTimes.Checked = True
        End If
        If bAllowEvents = False And rdbBetweenEvents.Checked Then
            rdbAllTimes.Checked = True
        End If

        ' turn on/of phases
        rdbPhases.Enabled = bAllowPhases
        ' When phases are not allowed, a preset that selects them is overridden with data points.
        If bAllowPhases = False And rdbPhases.Checked Then
            rdbDatapoints.Checked = True
            rdbDatapoints.Enabled = False
        End If

        ' disable selected sails if sail stats is not allowed
        If bAllowPerSail = False Then
            chkStatsPerSail.Checked = False
            chkStatsPerSail.Enabled = False
            ddcSails.Enabled = False
        ElseIf ddcSails.ItemsCount = 0 Then
            chkStatsPerSail.Checked = False
            chkStatsPerSail.Enabled = False
            ddcSails.Enabled = False
        Else
            chkStatsPerSail.Enabled = True
            ' Restores the sail selection from the comma-separated list the preset carried in
            ' txtSelSails. An empty string keeps the current selection.
            If txtSelSails.Text <> "" Then
                SelectedSails = Split(txtSelSails.Text, ",").ToList
            End If

        End If
    End Sub


    ' METHODS
    Private Function ValuesAreValid() As Boolean
        ' clear provider
        epErrorProvider.Clear()
        ' Besides returning validity, this method syncs enabled and visible states with the
        ' current choices. That is why every change handler calls it even when the result is not
        ' used.
        Dim bValid As Boolean = True

        'segment durations
        If bAllowSegmentMaxTime = False Then
            ' With segment time disallowed, the duration is forced to 0 and its group hidden; the
            ' zero-duration check below runs only when segment time is allowed.
            numR_SailStatHours.Enabled = False
            numR_SailStatMinutes.Enabled = False
            numR_SailStatSeconds.Enabled = False
            numR_SailStatHours.Value = 0D
            numR_SailStatMinutes.Value = 0D
            numR_SailStatSeconds.Value = 0D
            gpStats.Visible = False
        Else
            ' The duration inputs can only be edited in data-point mode.
            numR_SailStatHours.Enabled = rdbDatapoints.Checked()
            numR_SailStatSeconds.Enabled = rdbDatapoints.Checked()
            numR_SailStatMinutes.Enabled = rdbDatapoints.Checked()
            gpStats.Visible = True
        End If

        dtpStart.Enabled = rdbBetweenTimes.Checked
        dtpStop.Enabled = rdbBetweenTimes.Checked

        cboBetweenEvent1.Enabled = rdbBetweenEvents.Checked
        cboBetweenEvent2.Enabled = rdbBetweenEvents.Checked

        cboBetweenEvent1.Enabled = rdbBetweenEvents.Checked
        cboBetweenEvent2.Enabled = rdbBetweenEvents.Checked

        lblWandTimes.Enabled = rdbBetweenWands.Checked

        ddcSails.Enabled = chkStatsPerSail.Checked
        chkIgnoreReefs.Enabled = chkStatsPerSail.Checked

        ' make sure the timestamps make sense
        If rdbBetweenTimes.Checked Then
            ' Equal start and stop times are rejected along with reversed ones, so the range must
            ' have positive length.
            If dtpStart.Value >= dtpStop.Value Then
                epErrorProvider.SetIconAlignment(dtpStop, ErrorIconAlignment.MiddleRight)
                epErrorProvider.SetError(dtpStop, "Start time is greater than or equal to the end time.")
                bValid = False
            Else
                ' When events exist, the between-times range must also lie within the first and
                ' last event timestamps. The error icon goes on dtpStop even when the start time
                ' is at fault.
                If IsNothing(elEvents) = False AndAlso elEvents.HasEvents Then
                    If dtpStart.Value < elEvents.Ev(0).DateTime Then
                        epErrorProvider.SetIconAlignment(dtpStop, ErrorIconAlignment.MiddleRight)
                        epErrorProvider.SetError(dtpStop, "Start time is less than the first event timestamp.")
                        bValid = False
                    ElseIf dtpStop.Value > elEvents.Ev(UBound(elEvents.Ev)).DateTime Then
                        epErrorProvider.SetIconAlignment(dtpStop, ErrorIconAlignment.MiddleRight)
                        epErrorProvider.SetError(dtpStop, "End time is greater than the last event timestamp.")
                        bValid = False
                    End If
                End If
            End If
        ElseIf rdbBetweenEvents.Checked Then
            ' The selected indices are used directly as Ev indices. Picking the same event in both
            ' boxes gives equal times, which is rejected below.
            Dim dt1 As DateTime = elEvents.Ev(cboBetweenEvent1.SelectedIndex).DateTime
            Dim dt2 As DateTime = elEvents.Ev(cboBetweenEvent2.SelectedIndex).DateTime
            If dt1 >= dt2 Then
                epErrorProvider.SetIconAlignment(cboBetweenEvent2, ErrorIconAlignment.MiddleRight)
                epErrorProvider.SetError(cboBetweenEvent2, "Second event cannot occur before the first event.")
                bValid = False
            End If
        End If

        ' sail segment max time
        If bAllowSegmentMaxTime Then
            ' For example, 0 h 0 m 0 s sums to 0 and is flagged; any non-zero part passes.
            If MaxSegmentDurationSec = 0 Then
                epErrorProvider.SetIconAlignment(lblSec, ErrorIconAlignment.MiddleRight)
                epErrorProvider.SetError(lblSec, "The maximum segment duration cannot be set to zero.")
                bValid = False
            End If
        End If


        ' return validity
        Return bValid
    End Function

    Public ReadOnly Property MaxSegmentDurationSec() As Double
        Get
            ' Converts the three inputs to seconds, e.g. 1 h 30 m 15 s gives 3600 + 1800 + 15 =
            ' 5415.
            Return CDbl(numR_SailStatHours.Value * 3600D + numR_SailStatMinutes.Value * 60D + numR_SailStatSeconds.Value)
        End Get
    End Property

    ''' <summary>
    ''' With all times selected, the result is Nothing, which for a DateTime is DateTime.MinValue;
    ''' DateTime2 behaves the same.
    ''' </summary>
    Public ReadOnly Property DateTime1() As DateTime
        Get
            If rdbBetweenWands.Checked Then
                Return dtWand1
            ElseIf rdbBetweenEvents.Checked Then
                Return elEvents.Ev(cboBetweenEvent1.SelectedIndex).DateTime
            ElseIf rdbBetweenTimes.Checked Then
                Return dtpStart.Value
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property DateTime2() As DateTime
        Get
            If rdbBetweenWands.Checked Then
                Return dtWand2
            ElseIf rdbBetweenEvents.Checked Then
                Return elEvents.Ev(cboBetweenEvent2.SelectedIndex).DateTime
            ElseIf rdbBetweenTimes.Checked Then
                Return dtpStop.Value
            Else
                Return Nothing
            End If
        End Get
    End Property


    ' EVENTS
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The sail check runs first and stops without a message box, leaving only the icon. Full
        ' validation follows, then the settings are saved. The dialog still closes with OK if
        ' saving throws, because that exception is swallowed.
        epErrorProvider.Clear()
        ' sail statistics need at least one sail
        If chkStatsPerSail.Checked And ddcSails.SelectedItemsCount = 0 Then
            epErrorProvider.SetIconAlignment(chkStatsPerSail, ErrorIconAlignment.MiddleRight)
            epErrorProvider.SetError(chkStatsPerSail, "Select at least one sail.")
            Exit Sub
        End If
        If ValuesAreValid() = False Then
            MsgBox("Please correct the settings marked with an error.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' store the current settings
        If INIFilePath <> "" And IO.File.Exists(INIFilePath) Then
            Try
                ' change txtSelSails so it is the checked item list in a comma separated list
                If chkStatsPerSail.Checked Then
                    txtSelSails.Text = ""
                    If ddcSails.SelectedItemsCount > 0 Then
                        For Each s As String In ddcSails.SelectedItems
                            txtSelSails.Text = txtSelSails.Text & IIf(txtSelSails.Text = "", "", ",") & s
                        Next
                    End If
                End If
                Dim sError As String = ""
                Dim bWritten As Boolean = WriteFormControlsToXML(INIFilePath, hashNameControlMap, xmlPresetPath, sError)
            Catch ex As Exception

            End Try
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnResetTWSBins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetTWSBins.Click
        ' Goes through the TWSBin setter, so defaults that are Nothing leave the box empty.
        TWSBin = dDefaultTWSBin

    End Sub

    Private Sub btnResetTWABins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetTWABins.Click
        TWABin = dDefaultTWABin
    End Sub

    Private Sub btnLoadPreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadPreset.Click
        ofdOpenFile.Title = "Load Settings"
        ofdOpenFile.Filter = "XML Files (*.xml)|*.xml"
        ' set default dir
        If IO.File.Exists(xmlSelectPresetFileName) Then
            ofdOpenFile.InitialDirectory = IO.Path.GetDirectoryName(xmlSelectPresetFileName)
            ofdOpenFile.FileName = IO.Path.GetFileName(xmlSelectPresetFileName)
        Else
            ofdOpenFile.InitialDirectory = xmlDefaultPresetsDir
            ofdOpenFile.FileName = ""
        End If
        If ofdOpenFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        xmlSelectPresetFileName = ofdOpenFile.FileName
        Try
            ' The file's root element is applied. A load or parse error is reported in a message
            ' box and leaves the controls unchanged.
            Dim xEl As Xml.Linq.XElement = Xml.Linq.XDocument.Load(xmlSelectPresetFileName).Root
            ApplyPreset(xEl)
        Catch ex As Exception
            MsgBox("Error loading file: " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Private Sub btnSavePreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePreset.Click
        Dim sError As String = ""
        'save current control values to domcument
        ' change txtSelSails so it is the checked item list in a comma separated list
        If chkStatsPerSail.Checked Then
            txtSelSails.Text = ""
            If ddcSails.SelectedItemsCount > 0 Then
                For Each s As String In ddcSails.SelectedItems
                    txtSelSails.Text = txtSelSails.Text & IIf(txtSelSails.Text = "", "", ",") & s
                Next
            End If
        End If

        ' load it into our doc
        Dim xDoc As New Xml.Linq.XElement("Settings")
        ' The control element is wrapped in a scratch Settings element only so that its Forms
        ' child can be picked out below. The saved document is a fresh Settings root with a
        ' Version attribute followed by that Forms element.
        Dim xeSettings As Xml.Linq.XElement = GetFormControlsXMLElement(hashNameControlMap, sError)
        xDoc.Add(xeSettings)

        sfdSaveFile.Title = "Save Settings"
        sfdSaveFile.Filter = "XML Files (*.xml)|*.xml"
        ' set default dir
        If IO.File.Exists(xmlSelectPresetFileName) Then
            sfdSaveFile.InitialDirectory = IO.Path.GetDirectoryName(xmlSelectPresetFileName)
            sfdSaveFile.FileName = IO.Path.GetFileName(xmlSelectPresetFileName)
        Else
            sfdSaveFile.InitialDirectory = xmlDefaultPresetsDir
            ' With no previous file, the save dialog suggests this default name in the presets
            ' folder.
            sfdSaveFile.FileName = "TWS-TWA-Report.Default.xml"
        End If
        ' Cancelling here saves nothing, but txtSelSails has already been rebuilt above.
        If sfdSaveFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' Remembering the path makes the next load or save start from this file.
        xmlSelectPresetFileName = sfdSaveFile.FileName

        ' create a new XDocument that will save with pretty-print XML tags
        Dim xdocToSave As New Xml.Linq.XDocument

        ' add first element
        xdocToSave.AddFirst(New Xml.Linq.XElement("Settings"))

        ' create an easy-to-use reference for this first element
        Dim xelFirst As Xml.Linq.XElement = xdocToSave.Root

        ' add version info as the first child (add significant attributes first)
        xelFirst.Add(New Xml.Linq.XAttribute("Version", "1.0"))

        ' add the child elements we want (forms element)
        xelFirst.Add(xDoc.Elements("Forms").First)

        ' Now save out the doc to a file
        Try
            xdocToSave.Save(sfdSaveFile.FileName)
        Catch ex As Exception
            MsgBox("Error saving file: " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub


    Private Sub btnAutoGenerateBins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoGenerateBins.Click
        ' Cancelling leaves both bin boxes untouched. After OK, each box is overwritten only when
        ' the dialog reports values for it.
        Dim dlg As New dlgAutoGenerateBins
        If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            dlg.Dispose()
            Exit Sub
        End If

        ' The text is written directly, not through TWSBin, so sorting and de-duplication happen
        ' only when the property is next read. For example, {0, 5, 10} becomes "0,5,10".
        If dlg.HasTWS Then
            Dim ds() As Double = dlg.TWS
            txtTWSBin.Text = ""
            For i As Integer = 0 To UBound(ds)
                ' add a comma except for the last one
                txtTWSBin.Text = txtTWSBin.Text & ds(i) & IIf(i < UBound(ds), ",", "")
            Next
        End If

        If dlg.HasTWA Then
            Dim da() As Double = dlg.TWA
            txtTWABin.Text = ""
            For i As Integer = 0 To UBound(da)
                txtTWABin.Text = txtTWABin.Text & da(i) & IIf(i < UBound(da), ",", "")
            Next
        End If


        ' The dialog is disposed on both the cancel and the OK path.
        dlg.Dispose()

    End Sub
    Private Sub chkStatsPerSail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStatsPerSail.CheckedChanged
        ValuesAreValid()
    End Sub

    Private Sub ddcSails_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddcSails.Resize
        ' Clears every error icon, not only the one on the per-sail checkbox.
        epErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Either picker changing re-checks the range order and the event bounds.
    ''' </summary>
    Private Sub dtpStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStart.ValueChanged, dtpStop.ValueChanged
        Dim bValid As Boolean = ValuesAreValid()
    End Sub

    Private Sub cboBetweenEvent1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBetweenEvent1.SelectedIndexChanged, cboBetweenEvent2.SelectedIndexChanged
        ValuesAreValid()
    End Sub

    Private Sub rdbAllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbAllTimes.CheckedChanged, rdbBetweenEvents.CheckedChanged, rdbBetweenTimes.CheckedChanged, rdbBetweenWands.CheckedChanged, rdbBetweenTimes.CheckedChanged
        Dim bValid As Boolean = ValuesAreValid()
    End Sub

    ''' <summary>
    ''' Toggling phases or data points re-runs validation, which enables or disables the duration
    ''' inputs.
    ''' </summary>
    Private Sub rdbPhases_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPhases.CheckedChanged, rdbDatapoints.CheckedChanged
        Dim bValid As Boolean = ValuesAreValid()
    End Sub

    ''' <summary>
    ''' The order matters. The flags are stored first, then the controls are registered, then the
    ''' saved file is read. The allow flags are enforced afterwards so restored values cannot
    ''' re-enable disallowed options. Wand and event data are applied last, followed by a final
    ''' validation.
    ''' </summary>
    Public Sub Initialize(ByVal DefaultTWSBin_() As Double, ByVal DefaultTWABin_() As Double, ByVal bAllowDataBetweenWands_ As Boolean, ByVal dtWand1_ As DateTime, ByVal dtWand2_ As DateTime, ByVal bAllowEvents_ As Boolean, ByVal Events_ As PerformanceObjects.clEvents, ByVal bAllowPhases_ As Boolean, ByVal bAllowPerSail_ As Boolean, ByVal AllSails As List(Of String), ByVal bAllowSetSegmentTime_ As Boolean, ByVal InitFilePath_ As String, ByVal xmlPath_ As String, ByVal DefaultPresetsDir_ As String)
        bAllowDataBetweenWands = bAllowDataBetweenWands_
        bAllowEvents = bAllowEvents_
        bAllowPhases = bAllowPhases_
        bAllowPerSail = bAllowPerSail_
        bAllowSegmentMaxTime = bAllowSetSegmentTime_

        ' Of the range options, only rdbAllTimes is registered, so a saved file or preset can
        ' restore all times but never the between-times, between-events or between-wands choice.
        hashNameControlMap.Add(rdbDatapoints.Name, rdbDatapoints)
        hashNameControlMap.Add(rdbPhases.Name, rdbPhases)
        hashNameControlMap.Add(rdbDistance.Name, rdbDistance)
        hashNameControlMap.Add(chkSplitPortStbd.Name, chkSplitPortStbd)
        hashNameControlMap.Add(txtTWSBin.Name, txtTWSBin)
        hashNameControlMap.Add(txtTWABin.Name, txtTWABin)
        hashNameControlMap.Add(chkStatsPerSail.Name, chkStatsPerSail)
        hashNameControlMap.Add(chkIgnoreReefs.Name, chkIgnoreReefs)
        hashNameControlMap.Add(txtSelSails.Name, txtSelSails)
        hashNameControlMap.Add(chkTwaAtTop.Name, chkTwaAtTop)
        hashNameControlMap.Add(chkTWAAsc.Name, chkTWAAsc)
        hashNameControlMap.Add(chkTWSAsc.Name, chkTWSAsc)
        hashNameControlMap.Add(rdbAllTimes.Name, rdbAllTimes)
        hashNameControlMap.Add(rdbTime.Name, rdbTime)
        hashNameControlMap.Add(numR_SailStatHours.Name, numR_SailStatHours)
        hashNameControlMap.Add(numR_SailStatMinutes.Name, numR_SailStatMinutes)
        hashNameControlMap.Add(numR_SailStatSeconds.Name, numR_SailStatSeconds)
        ' All times is the starting range choice; the file read below may change the registered
        ' controls.
        rdbAllTimes.Checked = True

        INIFilePath = InitFilePath_
        xmlDefaultPresetsDir = DefaultPresetsDir_
        xmlPresetPath = xmlPath_
        If INIFilePath <> "" And IO.File.Exists(INIFilePath) Then
            Try
                Dim sError As String = ""
                ReadFormControlsFromXML(INIFilePath, hashNameControlMap, xmlPresetPath, sError)

            Catch ex As Exception

            End Try
        End If

        ' default settings
        If rdbTime.Checked = False And rdbDistance.Checked = False Then
            ' If the file set neither Time nor Distance, Time becomes the default.
            rdbTime.Checked = True
        End If

        ' turn on/of phases
        rdbPhases.Enabled = bAllowPhases
        If bAllowPhases = False And rdbPhases.Checked Then
            rdbDatapoints.Checked = True
            rdbDatapoints.Enabled = False
        End If

        ' disable selected sails if sail stats is not allowed
        If bAllowPerSail = False Then
            chkStatsPerSail.Checked = False
            chkStatsPerSail.Enabled = False
            ddcSails.Enabled = False
        Else
            chkStatsPerSail.Enabled = True

            ' populate sails
            ddcSails.Enabled = chkStatsPerSail.Checked
            ' A Nothing sail list is treated as empty, which turns per-sail stats off.
            If IsNothing(AllSails) Then AllSails = New List(Of String)
            If AllSails.Count = 0 Then
                chkStatsPerSail.Checked = False
                chkStatsPerSail.Enabled = False
                ddcSails.Enabled = False
            Else
                ' Sails are de-duplicated, sorted and all selected. The drop-down shows at most 10
                ' rows, so 14 sails show 10 at a time. The saved selection below then narrows the
                ' choice.
                AllSails = AllSails.Distinct.ToList
                AllSails.Sort()
                ddcSails.Items = AllSails.ToArray
                ddcSails.DisplayListSize = Math.Min(AllSails.Count, 10)
                ddcSails.HasAllNone = True
                ddcSails.SelectedItems = ddcSails.Items
            End If
            ' txtSelSails holds the comma list restored from the settings file just read.
            If txtSelSails.Text <> "" Then
                SelectedSails = Split(txtSelSails.Text, ",").ToList
            End If

        End If


        ' setup segment max time
        If bAllowSegmentMaxTime = False Then
            numR_SailStatHours.Enabled = False
            numR_SailStatMinutes.Enabled = False
            numR_SailStatSeconds.Enabled = False
            numR_SailStatHours.Value = 0D
            numR_SailStatMinutes.Value = 0D
            numR_SailStatSeconds.Value = 0D
        Else
            numR_SailStatHours.Enabled = rdbDatapoints.Checked()
            numR_SailStatSeconds.Enabled = rdbDatapoints.Checked()
            numR_SailStatMinutes.Enabled = rdbDatapoints.Checked()
        End If

        gpWindBins.Visible = True

        dDefaultTWSBin = DefaultTWSBin_
        dDefaultTWABin = DefaultTWABin_

        ' disable between items
        For Each con As Control In gpBetween.Controls
            ' Every control in the range group is disabled, then the two options that are always
            ' available are re-enabled. Wands and events are re-enabled below only when their data
            ' exists.
            Try
                con.Enabled = False
            Catch ex As Exception

            End Try
        Next
        rdbAllTimes.Enabled = True
        rdbBetweenTimes.Enabled = True

        dtpStart.Enabled = rdbBetweenTimes.Checked
        dtpStop.Enabled = rdbBetweenTimes.Checked

        ' set wand
        dtWand1 = dtWand1_
        dtWand2 = dtWand2_

        If bAllowDataBetweenWands Then
            ' Both wand times must be set. The label uses a 12-hour clock with AM/PM.
            If dtWand1 <> DateTime.MinValue AndAlso dtWand2 <> DateTime.MinValue Then
                lblWandTimes.Text = dtWand1.ToString("MM/dd/yyyy hh:mm:ss tt") & " to " & dtWand2.ToString("MM/dd/yyyy hh:mm:ss tt")
                rdbBetweenWands.Enabled = True
            End If
        End If

        ' event
        elEvents = Events_

        cboBetweenEvent1.Items.Clear()
        cboBetweenEvent2.Items.Clear()

        If Not IsNothing(elEvents) Then
            If elEvents.HasEvents Then
                ' Each label gets the values of the latest earlier manual-entry event, because the
                ' variable is updated after the items are added. For events E0 (plain), E1
                ' (manual) and E2, E0 and E1 get Nothing and E2 gets E1's values.
                Dim lastManualEntryVars As PerformanceObjects.clManualEntryValues = Nothing
                For i As Integer = 0 To UBound(elEvents.Ev)
                    cboBetweenEvent1.Items.Add(elEvents.Ev(i).LabelWithAttr(lastManualEntryVars))
                    Dim j As Integer = cboBetweenEvent2.Items.Add(elEvents.Ev(i).LabelWithAttr(lastManualEntryVars))
                    If elEvents.Ev(i).EventType = PerformanceObjects.EventTypeEnum.ManualEntry Then
                        lastManualEntryVars = elEvents.Ev(i).ManualEntryVars.Copy
                    End If
                Next
                ' The defaults span the first to the last event, and the time pickers get the same
                ' span, so the between-times range passes the event-bounds check at first.
                cboBetweenEvent1.SelectedIndex = 0
                cboBetweenEvent2.SelectedIndex = cboBetweenEvent2.Items.Count - 1
                dtpStart.Value = elEvents.Ev(0).DateTime
                dtpStop.Value = elEvents.Ev(UBound(elEvents.Ev)).DateTime
                rdbBetweenEvents.Enabled = True
            Else
                ' Jumps into the Else branch so that an event list with no events is disabled the
                ' same way as a Nothing list.
                GoTo CantDoEvents
            End If
        Else
CantDoEvents:
            cboBetweenEvent1.Enabled = False
            cboBetweenEvent2.Enabled = False
            rdbBetweenEvents.Enabled = False
        End If
        AutosizeComboBoxDropDown(cboBetweenEvent1)
        AutosizeComboBoxDropDown(cboBetweenEvent2)

        ' If no range option ended up checked, all times is selected.
        If rdbAllTimes.Checked = False And rdbBetweenTimes.Checked = False And rdbBetweenWands.Checked = False And rdbBetweenEvents.Checked = False Then
            rdbAllTimes.Checked = True
        End If

        ' The final validation sets the initial enabled states and error icons.
        Dim bValid As Boolean = ValuesAreValid()

    End Sub

    ''' <summary>
    ''' Each assignment raises ValueChanged and re-runs validation, so a possible error after the
    ''' first line is re-checked once the stop time is set.
    ''' </summary>
    Public Sub SetBetweenTimes(ByVal dt0 As DateTime, ByVal dt1 As DateTime)
        dtpStart.Value = dt0
        dtpStop.Value = dt1
    End Sub

    Public Sub BetweenTimesChecked()
        rdbBetweenTimes.Checked = True
    End Sub

    ''' <summary>
    ''' Only the date part is shown in the two pickers; their values still carry the time part.
    ''' </summary>
    Public Sub HideHoursMinutesSeconds()
        dtpStart.CustomFormat = "MM/dd/yyyy"
        dtpStop.CustomFormat = "MM/dd/yyyy"
    End Sub
End Class
