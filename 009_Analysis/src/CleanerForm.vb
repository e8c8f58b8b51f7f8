Imports System.ComponentModel
Imports System.Windows.Forms
Imports TenTec.Windows.iGridLib

Partial Public Class CleanerForm
    ''' <summary>
    ''' Filled by LoadLabels with each label mapped to its zero-based position after the label
    ''' column offset. It is cleared at the start of every LoadLabels call. When two columns share a
    ''' label, the later position overwrites the earlier one.
    ''' </summary>
    Private mhtbData As Hashtable = New Hashtable
    ''' <summary>
    ''' Stays True except while RunCleaner is running. OnFormClosing reads it together with
    ''' gcrRunner to refuse closing the form during a run.
    ''' </summary>
    Private gbolCleanAborted As Boolean = True
    ''' <summary>
    ''' Set only in the constructor. RunnerFromConfig passes a new StatusReporter for its hidden
    ''' form.
    ''' </summary>
    Private mReporter As StatusReporter
    ''' <summary>
    ''' Holds the log path between the constructor and OnFormLoad. After that, OnFilePathChanged
    ''' keeps it in step with txtFilePath.
    ''' </summary>
    Private gstrInputFilePath As String = ""
    ''' <summary>
    ''' Copied into txtVarConfig when the form loads.
    ''' </summary>
    Private gstrVarConfig As String = ""
    Private gstrTempFilePath As String = ""
    ''' <summary>
    ''' Used for two caps: how many log lines LoadFile shows in the preview, and how many entries
    ''' RunCleaner lists in txtVarErrors.
    ''' </summary>
    Private Const gintTroubleLimit As Integer = 200
    ''' <summary>Holds array of tab pages to be able easily navigate between them</summary>
    Private mtabpgTabPages() As TabPage
    ''' <summary>Index of tab we're at</summary>
    Private mintTabIndex As Integer = 0
    Private gbolExitAfterCreatingConfigFile As Boolean = False
    Private gbolDoCleanAfterCreatingConfigFile As Boolean = False
    Private gbolOpenConfigFileInFolder As Boolean = False
    ''' <summary>
    ''' Captured from igVars in OnFormLoad so that OnVarsAfterCommitEdit can switch a cell back from
    ''' the error font.
    ''' </summary>
    Private gfontNormal As Font
    ''' <summary>
    ''' The bold version of the grid font, used to mark an output name that contains characters
    ''' outside the allowed set.
    ''' </summary>
    Private gfontError As Font
    Private gstrSelectedBasePath As String = StringTable.jq(8343)
    ''' <summary>
    ''' Built by SetUpRunner and set back to Nothing at the end of RunCleaner. It is non-Nothing
    ''' between a Clean click and the end of that run. RunnerFromConfig returns it instead.
    ''' </summary>
    Private gcrRunner As CleanerRunner
    Public Event Completed As CompletionHandler
    ''' <summary>
    ''' Every statistics window opened by a right click on the variables grid is added here, so that
    ''' OnFormClosing can close them with this form.
    ''' </summary>
    Private glstPlotForms As Generic.List(Of DataPlotForm) = New Generic.List(Of DataPlotForm)
    ''' <summary>
    ''' Keys 0 to 9 are filled in OnFormLoad by finding the designer controls with the matching
    ''' numbered names. Before that, the DF_ properties return the shared placeholder controls.
    ''' </summary>
    Private gdctDF_Actions_cbo As Generic.Dictionary(Of Integer, ComboBox) = New Generic.Dictionary(Of Integer, ComboBox)
    Private gdctDF_Vars_cbo As Generic.Dictionary(Of Integer, ComboBox) = New Generic.Dictionary(Of Integer, ComboBox)
    ''' <summary>
    ''' Despite the name, holds the numDF_Max_ boxes, which supply each filter's upper bound.
    ''' </summary>
    Private gdctDF_Vars_Num As Generic.Dictionary(Of Integer, NumericUpDown) = New Generic.Dictionary(Of Integer, NumericUpDown)
    ''' <summary>
    ''' Holds the numDF_Min_ boxes, which supply each filter's lower bound.
    ''' </summary>
    Private gdctDF_Vars_MinVal As Generic.Dictionary(Of Integer, NumericUpDown) = New Generic.Dictionary(Of Integer, NumericUpDown)
    Private gdctDF_BeforeAfterClean_cbo As Generic.Dictionary(Of Integer, ComboBox) = New Generic.Dictionary(Of Integer, ComboBox)
    ''' <summary>
    ''' Each button gets a click handler in OnFormLoad that clears only its own row.
    ''' </summary>
    Private gdctDF_Action_clear As Generic.Dictionary(Of Integer, Button) = New Generic.Dictionary(Of Integer, Button)
    ''' <summary>
    ''' Matches the ten numbered filter rows (0 to 9) in the designer. The DF_ dictionaries are only
    ''' meaningful for indices below this.
    ''' </summary>
    Private Const GintFilterCount As Integer = 10
    ''' <summary>All allowable chartcaters for string that hold variable name to which a variable's Key is mapped to Item of the dictionary</summary>
    Const gstrAllowableStringChars = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789" & "_" & "ŒŽœ" & ChrW(157) & "žŸÀÁÂÃÄÅÆÇÈÉÊËÌÍÎÏÑÒÓÔÕÖØÙÚÛÜÝßàáâãäåæçèéêëìíîïðñòóôõöøùúûüýþÿ"

#Region "Search string generation"

    ''' <summary>
    ''' Set by ApplyVarsView from the trimmed search box text. The variables grid hides rows whose
    ''' names do not contain this text.
    ''' </summary>
    Private mstrSearchValue As String = ""
    Private mintSearchDataGrouping As Integer = -1
    Private mstrPrevSearchValue As String = ""

#End Region

    ''' <summary>
    ''' Signature for the Completed event, which is raised with no arguments.
    ''' </summary>
    Public Delegate Sub CompletionHandler()

    ''' <summary>
    ''' The four arguments are only stored here. OnFormLoad copies them into the text boxes, so no
    ''' file is read until the form loads, or until RunnerFromConfig calls OnFormLoad directly.
    ''' </summary>
    Public Sub New(ByVal reporter As StatusReporter, ByVal strVarConfig As String, InputFilename As String, stroutputFolder As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Kept as given. None of the shown code checks it for Nothing.
        mReporter = reporter
        ' OnFormLoad writes this into txtFilePath last, which fires OnFilePathChanged and loads
        ' the log if the file exists.
        gstrInputFilePath = InputFilename
        gstrVarConfig = strVarConfig
        ' The temp path comes from the output folder argument.
        gstrTempFilePath = stroutputFolder

        ' All events are wired here in code. Several controls share one handler, for example the
        ' four output frequency boxes and the format combo boxes, so each handler has to check
        ' which control changed.
        AddHandler Me.Load, AddressOf OnFormLoad
        AddHandler Me.FormClosing, AddressOf OnFormClosing
        AddHandler btnLabels_sel.Click, AddressOf OnSelectClicked
        AddHandler cboTimeFormat.SelectedIndexChanged, AddressOf OnFormatChanged
        AddHandler numValues_Row.ValueChanged, AddressOf OnNumericChanged
        AddHandler cboDateFormat.SelectedIndexChanged, AddressOf OnFormatChanged
        AddHandler numLabels_Col.ValueChanged, AddressOf OnNumericChanged
        AddHandler numLabels_Row.ValueChanged, AddressOf OnNumericChanged
        AddHandler btnValue_sel.Click, AddressOf OnSelectClicked
        AddHandler txtFilePath.KeyDown, AddressOf OnFilePathKeyDown
        AddHandler txtFilePath.TextChanged, AddressOf OnFilePathChanged
        AddHandler btnBrowseFile.Click, AddressOf OnBrowseFileClick
        AddHandler btnNextTab.Click, AddressOf OnNextTabClick
        AddHandler btnPrevTab.Click, AddressOf OnPrevTabClick
        AddHandler btnReloadFile.Click, AddressOf OnReloadFileClick
        AddHandler mnuLoadConfig.Click, AddressOf OnLoadConfigClick
        AddHandler mnuSaveConfig.Click, AddressOf OnSaveConfigClick
        AddHandler rdbDateAndTime.CheckedChanged, AddressOf OnTimeModeChanged
        AddHandler rdbTimestamp.CheckedChanged, AddressOf OnTimeModeChanged
        AddHandler cboTimestampFormat.SelectedIndexChanged, AddressOf OnFormatChanged
        AddHandler rdbLatLon_SingleCol.CheckedChanged, AddressOf OnLatLonModeChanged
        AddHandler rdbLatLon_SeparateCol.CheckedChanged, AddressOf OnLatLonModeChanged
        AddHandler chkHasGpsData.CheckedChanged, AddressOf OnLatLonModeChanged
        AddHandler mnuExit.Click, AddressOf OnExitClick
        AddHandler btnVars_None.Click, AddressOf OnVarSelectAllClick
        AddHandler btnVars_All.Click, AddressOf OnVarSelectAllClick
        AddHandler numOutputFreq_s.ValueChanged, AddressOf OnOutputFreqChanged
        AddHandler numOutputFreq_m.ValueChanged, AddressOf OnOutputFreqChanged
        AddHandler numOutputFreq_h.ValueChanged, AddressOf OnOutputFreqChanged
        AddHandler chkInterpolateData.CheckedChanged, AddressOf OnInterpolateChecked
        AddHandler mnuViewErrorLog.Click, AddressOf OnViewErrorLogClick
        AddHandler btnStopThread.Click, AddressOf OnStopThreadClick
        AddHandler btnDoClean.Click, AddressOf OnDoCleanClick
        AddHandler chkVarsSelectedOnly.CheckedChanged, AddressOf OnVarsSelectedOnlyChanged
        AddHandler chkOffsetBow.CheckedChanged, AddressOf OnOffsetBowChanged
        AddHandler btnOpenOutputFolder.Click, AddressOf OnOpenOutputFolderClick
        AddHandler mnuReset.Click, AddressOf OnResetClick
        AddHandler btnSkipToEnd.Click, AddressOf OnSkipToEndClick
        AddHandler btnClose.Click, AddressOf OnCloseClick
        AddHandler rdbO_DateTimeSeparate.CheckedChanged, AddressOf OnOutputModeChanged
        AddHandler rdbO_DateTimeSingleCol.CheckedChanged, AddressOf OnOutputModeChanged
        AddHandler btnO_DateTimeSameAsInput.Click, AddressOf OnDateTimeSameAsInputClick
        AddHandler btnO_LatLonSameAsInput.Click, AddressOf OnLatLonSameAsInputClick
        AddHandler rdbO_LatLonSeparate.CheckedChanged, AddressOf OnOutputModeChanged
        AddHandler rdbO_LatLonSingleCol.CheckedChanged, AddressOf OnOutputModeChanged
        AddHandler btnDecimalAdminRights_Ok.Click, AddressOf OnDecimalWarningOk
        AddHandler btnBackToFirstTab.Click, AddressOf OnBackToFirstTabClick
        AddHandler btnC_AddCalcVar.Click, AddressOf OnAddCalcVarClick
        AddHandler igCalcVars.CellMouseDown, AddressOf OnCalcVarsCellMouseDown
        AddHandler btnC_ClearAllCalcVar.Click, AddressOf OnClearAllCalcVarClick
        AddHandler btnDF_ClearAll.Click, AddressOf OnClearAllFiltersClick
        AddHandler btnDF_Save.Click, AddressOf OnSaveFiltersClick
        AddHandler btnDF_Load.Click, AddressOf OnLoadFiltersClick
        AddHandler btnCalcVar_Save.Click, AddressOf OnSaveCalcVarsClick
        AddHandler btnCalcVar_Load.Click, AddressOf OnLoadCalcVarsClick
        AddHandler btnAutoConfigure.Click, AddressOf OnAutoConfigureClick
        AddHandler igVars.RequestCellToolTipText, AddressOf OnVarsCellToolTipText
        AddHandler igVars.RequestCellElemControlToolTipText, AddressOf OnVarsElemControlToolTipText
        AddHandler igVars.RequestColHdrToolTipText, AddressOf OnVarsColHdrToolTipText
        AddHandler igVars.AfterCommitEdit, AddressOf OnVarsAfterCommitEdit
        AddHandler igVars.CellClick, AddressOf OnVarsCellClick
        AddHandler igVars.CellMouseDown, AddressOf OnVarsCellMouseDown
        AddHandler chkDF_StartEndSpeed.CheckedChanged, AddressOf OnStartEndSpeedChanged
        AddHandler btnCalcVar_TextToNum_Save.Click, AddressOf OnSaveTextToNumClick
        AddHandler btnCalcVar_TextToNum_Load.Click, AddressOf OnLoadTextToNumClick
        AddHandler btnC_ClearAllCalcVar_TextToNum.Click, AddressOf OnClearAllTextToNumClick
        AddHandler igCalcVars_TextToNum.CellMouseDown, AddressOf OnTextToNumCellMouseDown
        AddHandler btnC_AddCalcVar_TextToNum.Click, AddressOf OnAddTextToNumClick
        AddHandler txtSearchVariables.TextChanged, AddressOf OnSearchVariablesChanged
        AddHandler btnClearSearchVariables.Click, AddressOf OnClearSearchClick
        AddHandler btnShiftOutputTimeBy.Click, AddressOf OnShiftOutputTimeClick
        AddHandler numOutputFreq_ms.ValueChanged, AddressOf OnOutputFreqChanged
    End Sub

    ''' <summary>Tab page at the current tab index</summary>
    Private ReadOnly Property CurrentTabPage As TabPage
        Get
            ' Index 0, like any index past the end of the array, falls back to tabFile.
            If mintTabIndex > 0 And mintTabIndex <= UBound(mtabpgTabPages, 1) Then
                ' The nine pages set in OnFormLoad give valid indices 0 to 8. Index 0 is reached
                ' through the Else branch, which returns tabFile, the page at index 0 anyway.
                Return mtabpgTabPages(mintTabIndex)
            Else
                Return tabFile
            End If
        End Get
    End Property

    Private ReadOnly Property DF_Action(ByVal intIndex As Integer) As ComboBox
        Get
            ' Filter rows are looked up by index 0 to 9, matching the numbered designer controls.
            ' An index with no registered row returns the shared cboDF_Nothing placeholder instead
            ' of throwing. Any read or write through it then affects that placeholder and no real
            ' filter.
            If gdctDF_Actions_cbo.ContainsKey(intIndex) Then
                Return gdctDF_Actions_cbo(intIndex)
            Else
                Return cboDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Falls back to cboDF_Nothing like DF_Action. A missing filter row therefore reads back
    ''' whatever text the placeholder currently holds.
    ''' </summary>
    Private ReadOnly Property DF_Var(ByVal intIndex As Integer) As ComboBox
        Get
            If gdctDF_Vars_cbo.ContainsKey(intIndex) Then
                Return gdctDF_Vars_cbo(intIndex)
            Else
                Return cboDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Shares the cboDF_Nothing fallback with DF_Action and DF_Var.
    ''' </summary>
    Private ReadOnly Property DF_BeforeAfterClean(ByVal intIndex As Integer) As ComboBox
        Get
            If gdctDF_BeforeAfterClean_cbo.ContainsKey(intIndex) Then
                Return gdctDF_BeforeAfterClean_cbo(intIndex)
            Else
                Return cboDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' An unknown index returns the shared numDF_Nothing, so values set for different missing rows
    ''' overwrite each other.
    ''' </summary>
    Private ReadOnly Property DF_VarNum(ByVal intIndex As Integer) As NumericUpDown
        Get
            If gdctDF_Vars_Num.ContainsKey(intIndex) Then
                Return gdctDF_Vars_Num(intIndex)
            Else
                Return numDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Shares numDF_Nothing with DF_VarNum, so the minimum and maximum of a missing row are the
    ''' same control.
    ''' </summary>
    Private ReadOnly Property DF_VarMinVal(ByVal intIndex As Integer) As NumericUpDown
        Get
            If gdctDF_Vars_MinVal.ContainsKey(intIndex) Then
                Return gdctDF_Vars_MinVal(intIndex)
            Else
                Return numDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' An unknown index returns btnDF_Nothing rather than throwing.
    ''' </summary>
    Private ReadOnly Property DF_ClearButton(ByVal intIndex As Integer) As Button
        Get
            ' ClearFilter and the click wiring in OnFormLoad both go through this lookup.
            If gdctDF_Action_clear.ContainsKey(intIndex) Then
                Return gdctDF_Action_clear(intIndex)
            Else
                Return btnDF_Nothing
            End If
        End Get
    End Property

    ''' <summary>Output time shift in seconds, as typed in the shift box</summary>
    Private Property ShiftOutputTimeBy_s As Integer
        Get
            Try
                ' The text is split on one separator token; an empty box gives one empty part,
                ' which is skipped, so the result is 0.
                Dim strParts() As String = Split(txtShiftOutputTimeBy.Text, StringTable.jq(1187), -1, CompareMethod.Binary)
                If IsNothing(strParts) OrElse strParts.Length = 0 Then
                    Return 0
                End If

                Dim intSeconds As Integer = 0
                Dim intSign As Integer = 1
                For Each strPart As String In strParts
                    If String.IsNullOrEmpty(strPart) Then
                        Continue For
                    End If
                    ' Strips any separator token left in a part before the part is matched against
                    ' the sign and unit tokens.
                    Do While strPart.Contains(StringTable.jq(1187))
                        strPart = strPart.Replace(StringTable.jq(1187), "")
                    Loop
                    ' The sign checks come before the unit checks, so a part holding both a sign
                    ' and a unit counts only as a sign. The sign applies to the whole total, and
                    ' the last sign part wins.
                    If strPart.Contains(StringTable.jq(34723)) Then
                        intSign = 1
                    ElseIf strPart.Contains(StringTable.jq(21251)) Then
                        intSign = -1
                    ElseIf strPart.Contains(StringTable.jq(33697)) Then
                        strPart = strPart.Replace(StringTable.jq(33697), "")
                        ' IsNumeric lets through text that CInt can still reject or that overflows
                        ' once multiplied. For example, 25000 days gives 25000 × 86400 =
                        ' 2,160,000,000, which is above the Integer maximum. The inner Try drops
                        ' just that part and keeps the rest.
                        If IsNumeric(strPart) Then
                            Try
                                ' Parts of the same unit add up, and unknown parts are ignored.
                                ' For example, day 1, hour 2 and minute 30 give 86400 + 7200 +
                                ' 1800 = 95400 seconds. CInt rounds fractions, so 1.5 hours counts
                                ' as 2 hours (7200).
                                intSeconds = intSeconds + CInt(strPart) * 24 * 3600
                            Catch exDays As Exception
                            End Try
                        End If
                    ElseIf strPart.Contains(StringTable.jq(33679)) Then
                        strPart = strPart.Replace(StringTable.jq(33679), "")
                        If IsNumeric(strPart) Then
                            Try
                                ' One hour is 3600 seconds, so 3 hours adds 10800.
                                intSeconds = intSeconds + CInt(strPart) * 3600
                            Catch exHours As Exception
                            End Try
                        End If
                    ElseIf strPart.Contains(StringTable.jq(33661)) Then
                        strPart = strPart.Replace(StringTable.jq(33661), "")
                        If IsNumeric(strPart) Then
                            Try
                                ' One minute is 60 seconds, so 45 minutes adds 2700.
                                intSeconds = intSeconds + CInt(strPart) * 60
                            Catch exMinutes As Exception
                            End Try
                        End If
                    ElseIf strPart.Contains(StringTable.jq(33643)) Then
                        strPart = strPart.Replace(StringTable.jq(33643), "")
                        If IsNumeric(strPart) Then
                            Try
                                ' Seconds are added unscaled.
                                intSeconds = intSeconds + CInt(strPart)
                            Catch exSeconds As Exception
                            End Try
                        End If
                    End If
                Next
                ' Any failure during the split or the loop falls through to the outer Catch, which
                ' returns 0 and never throws to the caller.
                Return intSeconds * intSign
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(value As Integer)
            ' The magnitude and the sign are handled separately. The four parts from
            ' ValueFormats.SplitFlooredSeconds are written in index order, and each is written only when it is
            ' positive.
            Dim intParts() As Integer = ValueFormats.SplitFlooredSeconds(Math.Abs(value))
            ' The box is rebuilt from empty, so no earlier text survives.
            txtShiftOutputTimeBy.Text = ""
            If intParts(0) > 0 Then
                txtShiftOutputTimeBy.Text &= CStr(intParts(0)) & StringTable.jq(34830)
            End If
            If intParts(1) > 0 Then
                txtShiftOutputTimeBy.Text &= CStr(intParts(1)) & StringTable.jq(34835)
            End If
            If intParts(2) > 0 Then
                txtShiftOutputTimeBy.Text &= CStr(intParts(2)) & StringTable.jq(34840)
            End If
            If intParts(3) > 0 Then
                txtShiftOutputTimeBy.Text &= CStr(intParts(3)) & StringTable.jq(34845)
            End If
            ' If every part is zero, a fixed text with no sign prefix is written instead.
            If txtShiftOutputTimeBy.Text = "" Then
                ' A zero shift returns here before the sign is added.
                txtShiftOutputTimeBy.Text = StringTable.jq(44530)
                Return
            End If
            ' Zero counts as positive here. The sign token and the separator go in front so the
            ' getter can read the sign back from its own part.
            txtShiftOutputTimeBy.Text = CStr(IIf(value >= 0, StringTable.jq(34723), StringTable.jq(21251)) & StringTable.jq(1187) & txtShiftOutputTimeBy.Text)
        End Set
    End Property

#Region "Handlers"

    ''' <summary>The labels of the log, as read from the label row and column.</summary>
    Private mlstLabels As New List(Of String)

    ''' <summary>
    ''' Collects every combo box that lists the log's labels: nine fixed boxes plus the ten filter
    ''' variable boxes. LoadLabels refills all of them. Before OnFormLoad fills the filter
    ''' dictionaries, the ten filter entries are all the cboDF_Nothing placeholder.
    ''' </summary>
    Private ReadOnly Property LabelCombos As ComboBox()
        Get
            Dim lst As New List(Of ComboBox) From {cboDateLabel, cboTimeLabel, cboDateTimeLabel, cboLatLabel, cboLonLabel, cboLatLonLabel, cboDF_StartEndSpeedVar, cboBowOffsetAlong, ucWindLog.cboHeadingVar}
            ' The filter rows come through DF_Var, so unregistered rows add the placeholder
            ' instead of throwing.
            For i As Integer = 0 To GintFilterCount - 1
                lst.Add(DF_Var(i))
            Next
            Return lst.ToArray
        End Get
    End Property

    Private Sub OnFormLoad(sender As Object, e As EventArgs)
        ' The order here defines the Next and Previous navigation. mintTabIndex indexes this
        ' array, and the last index, 8, is the run page.
        mtabpgTabPages = New TabPage() {tabFile, tabLabelsValues, tabDateTime, tabLatLon, tabVariables, tabFilters, tabCalculations, tabOutputOptions, tabRunCleaner}
        gfontNormal = igVars.Font
        ' Created once per form from the grid's own font, so error cells differ only in weight.
        gfontError = New Font(igVars.Font, FontStyle.Bold)
        ' One selected row at a time means OnSelectClicked always takes a single, well-defined
        ' row.
        igData.SelectionMode = iGSelectionMode.One
        For i As Integer = 0 To GintFilterCount - 1
            ' Controls.Find searches nested containers. Indexing (0) throws if a numbered designer
            ' control is missing, so all ten names of each kind must exist.
            gdctDF_Vars_cbo(i) = CType(Controls.Find("cboDF_var_" & i, True)(0), ComboBox)
            gdctDF_Actions_cbo(i) = CType(Controls.Find("cboDF_Action_" & i, True)(0), ComboBox)
            gdctDF_Vars_MinVal(i) = CType(Controls.Find("numDF_Min_" & i, True)(0), NumericUpDown)
            gdctDF_Vars_Num(i) = CType(Controls.Find("numDF_Max_" & i, True)(0), NumericUpDown)
            gdctDF_BeforeAfterClean_cbo(i) = CType(Controls.Find("cboDF_BeforeAfterClean_" & i, True)(0), ComboBox)
            gdctDF_Action_clear(i) = CType(Controls.Find("btnDF_clear_" & i, True)(0), Button)
            ' A VB lambda that captured i directly would share the one loop variable and see its
            ' final value. The copy gives each button its own row number.
            Dim index As Integer = i
            AddHandler DF_ClearButton(i).Click, Sub() ClearFilter(index)
        Next
        ' The panel shows only when the current culture does not use "." as the decimal separator
        ' and the don't-show box is unchecked at load time.
        pnlWarningDecimalAdminRights.Visible = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator <> "." AndAlso Not chkDontShowAgainDecAdmin.Checked
        ' These boxes are filled before txtFilePath, so LoadFile sees the given output folder and
        ' only fills it when it is empty.
        txtVarConfig.Text = gstrVarConfig
        txtTempFilePath.Text = gstrTempFilePath
        txtFilePath.Text = gstrInputFilePath
        ' Each mode handler ignores its arguments. Calling them with Nothing syncs the enabled
        ' states and sample texts with the designer defaults.
        OnTimeModeChanged(Nothing, Nothing)
        OnLatLonModeChanged(Nothing, Nothing)
        OnOutputModeChanged(Nothing, Nothing)
        OnOutputFreqChanged(Nothing, Nothing)
        OnStartEndSpeedChanged(Nothing, Nothing)
        OnOffsetBowChanged(Nothing, Nothing)
    End Sub

    Private Overloads Sub OnFormClosing(sender As Object, e As FormClosingEventArgs)
        ' Closing is refused only while a run is in progress, that is, while a runner exists and
        ' the abort flag is False. The plot windows below are closed even when this close is
        ' cancelled.
        If gcrRunner IsNot Nothing AndAlso Not gbolCleanAborted Then e.Cancel = True
        For Each frm As DataPlotForm In glstPlotForms
            frm.Close()
        Next
    End Sub

#Region "File"

    Private Sub OnFilePathChanged(sender As Object, e As EventArgs)
        ' The path is stored on every edit. The log is reloaded as soon as the typed text names an
        ' existing file.
        gstrInputFilePath = txtFilePath.Text
        If IO.File.Exists(gstrInputFilePath) Then LoadFile()
    End Sub

    Private Sub OnFilePathKeyDown(sender As Object, e As KeyEventArgs)
        ' Enter forces a load even when the text did not change. LoadFile itself returns early
        ' unless LogFileFound accepts the path.
        If e.KeyCode = Keys.Enter Then LoadFile()
    End Sub

    Private Sub OnBrowseFileClick(sender As Object, e As EventArgs)
        ' Setting the text fires OnFilePathChanged, which does the loading.
        If ofdOpenFile.ShowDialog(Me) = DialogResult.OK Then txtFilePath.Text = ofdOpenFile.FileName
    End Sub

    Private Sub OnReloadFileClick(sender As Object, e As EventArgs)
        LoadFile()
    End Sub

    ''' <summary>Shows the first lines of the log, one cell per column, and reads its labels.</summary>
    Private Sub LoadFile()
        ' Every later step assumes the path passed this check.
        If Not LogFileFound(txtFilePath.Text, lblMessage, txtMessage) Then Return
        ' GetFullPath makes a relative path resolve against the current directory before its
        ' folder is taken.
        txtDir.Text = IO.Path.GetDirectoryName(IO.Path.GetFullPath(txtFilePath.Text))
        ' The output folder defaults to the log's folder, but an existing choice is never
        ' overwritten.
        If txtTempFilePath.Text = "" Then txtTempFilePath.Text = txtDir.Text
        ' ReadLines is lazy, so Take stops reading after the first 200 lines even for a very large
        ' log.
        Dim lines As List(Of String) = IO.File.ReadLines(txtFilePath.Text).Take(gintTroubleLimit).ToList
        ' The separator is detected from the label row, a 1-based row number, so row 1 reads
        ' lines(0). When the preview has fewer lines than that, DetectSeparator is given an empty
        ' string. This one separator is then used for every preview line.
        Dim sep As Char = CleanerRunner.DetectSeparator(If(lines.Count >= numLabels_Row.Value, lines(CInt(numLabels_Row.Value) - 1), ""))
        igData.BeginUpdate()
        igData.Rows.Clear()
        igData.Cols.Clear()
        ' The column count is the widest line, so ragged rows still fit. With no lines there are
        ' no columns. For example, lines with 3, 5 and 4 fields give 5 columns.
        Dim width As Integer = If(lines.Count = 0, 0, lines.Max(Function(l) l.Split(sep).Length))
        For c As Integer = 1 To width
            ' Column keys are C1, C2 and so on, with the 1-based number as the header. The fixed
            ' width is 80.
            igData.Cols.Add("C" & c, CStr(c), 80)
        Next
        For Each line As String In lines
            Dim row As iGRow = igData.Rows.Add
            Dim cells() As String = line.Split(sep)
            ' A line shorter than the widest leaves its trailing cells empty.
            For c As Integer = 0 To cells.Length - 1
                row.Cells(c).Value = cells(c)
            Next
        Next
        igData.EndUpdate()
        LoadLabels()
        PostMessage(lblMessage, txtMessage, IO.Path.GetFileName(txtFilePath.Text) & ": " & lines.Count & " lines shown", False)
    End Sub

    ''' <summary>Reads the labels at the label row and column and offers them everywhere a variable is chosen.</summary>
    Private Sub LoadLabels()
        ' Both are reset before any early return, so a failed load leaves no labels. The combos
        ' and the variable grid keep their earlier contents on those early returns.
        mlstLabels = New List(Of String)
        mhtbData.Clear()
        If Not IO.File.Exists(txtFilePath.Text) Then Return
        ' Only enough lines for the later of the two rows are read. For example, label row 3 and
        ' value row 5 read 5 lines.
        Dim lines As List(Of String) = IO.File.ReadLines(txtFilePath.Text).Take(CInt(Math.Max(numLabels_Row.Value, numValues_Row.Value))).ToList
        If lines.Count < numLabels_Row.Value Then Return
        Dim sep As Char = CleanerRunner.DetectSeparator(lines(CInt(numLabels_Row.Value) - 1))
        ' Fields before the label column are skipped and labels are trimmed. For example, with
        ' label column 2, "id,Time,Speed" gives Time and Speed. Every other reader applies the
        ' same Skip to data rows, so label index i lines up with cell index i.
        mlstLabels = lines(CInt(numLabels_Row.Value) - 1).Split(sep).Skip(CInt(numLabels_Col.Value) - 1).Select(Function(x) x.Trim).ToList
        ' Sample values are taken untrimmed. If the file ends before the value row, every sample
        ' is blank.
        Dim values() As String = If(lines.Count >= numValues_Row.Value, lines(CInt(numValues_Row.Value) - 1).Split(sep).Skip(CInt(numLabels_Col.Value) - 1).ToArray, New String() {})
        For Each cbo As ComboBox In LabelCombos
            ' The previous text is kept so that a reload leaves existing choices selected when the
            ' label still exists.
            Dim keep As String = cbo.Text
            cbo.Items.Clear()
            ' The blank first item lets a combo show "no variable". It also lets code select "" by
            ' value, as OnAutoConfigureClick does.
            cbo.Items.Add("")
            cbo.Items.AddRange(mlstLabels.ToArray)
            ' IndexOf returns -1 for a label that disappeared, and Math.Max turns that into 0, the
            ' blank item.
            cbo.SelectedIndex = Math.Max(0, cbo.Items.IndexOf(keep))
        Next
        igVars.BeginUpdate()
        igVars.Rows.Clear()
        For i As Integer = 0 To mlstLabels.Count - 1
            ' Rows are rebuilt from the labels, so any earlier selection and output names in the
            ' grid are lost here. LoadConfig reapplies them afterwards.
            mhtbData(mlstLabels(i)) = i
            Dim row As iGRow = igVars.Rows.Add
            ' Every variable starts selected and is output under its own label.
            row.Cells("Sel").Value = True
            row.Cells("Name").Value = mlstLabels(i)
            row.Cells("Output").Value = mlstLabels(i)
            row.Cells("Sample").Value = If(i < values.Length, values(i), "")
        Next
        igVars.EndUpdate()
        ' The search and "selected only" view must be reapplied because the rows are new.
        ApplyVarsView()
        ' The samples depend on the labels just loaded, so they are refreshed last.
        ShowDateTimeSample()
        ShowLatLonSample()
    End Sub

    Private Sub OnNumericChanged(sender As Object, e As EventArgs)
        ' Shared by the label row, label column and value row boxes. Any change rereads the labels
        ' but not the preview grid.
        LoadLabels()
    End Sub

    ''' <summary>The row picked in the preview becomes the label row or the first value row.</summary>
    Private Sub OnSelectClicked(sender As Object, e As EventArgs)
        If igData.SelectedRows.Count = 0 Then
            PostMessage(lblMessage, txtMessage, "Pick a row in the preview first.", True)
            Return
        End If
        ' Grid indices are zero-based and the numeric boxes are 1-based. Setting a box fires
        ' OnNumericChanged, which reloads the labels.
        Dim rowNumber As Integer = igData.SelectedRows(0).Index + 1
        ' Any sender other than the labels button, that is btnValue_sel, sets the first value row.
        If sender Is btnLabels_sel Then numLabels_Row.Value = rowNumber Else numValues_Row.Value = rowNumber
    End Sub

#End Region

#Region "Date, time and position"

    ''' <summary>The runner as the tabs set it up.</summary>
    Private Function BuildRunner() As CleanerRunner
        ' A new runner on every call means nothing carries over between sample refreshes or runs.
        Dim runner As New CleanerRunner
        runner.InputFile = txtFilePath.Text
        runner.LabelsRow = CInt(numLabels_Row.Value)
        runner.LabelsCol = CInt(numLabels_Col.Value)
        runner.ValuesRow = CInt(numValues_Row.Value)
        If rdbDateAndTime.Checked Then
            runner.DateLabel = cboDateLabel.Text
            runner.TimeLabel = cboTimeLabel.Text
            runner.DateFormat = cboDateFormat.Text
            runner.TimeFormat = cboTimeFormat.Text
            ' With no date column, the time column is passed as the single date label and the date
            ' format is cleared. For example, Date "" and Time "Clock" give DateLabel "Clock" and
            ' TimeLabel "". The colons keep all three assignments under the If.
            If runner.DateLabel = "" Then runner.DateLabel = runner.TimeLabel : runner.TimeLabel = "" : runner.DateFormat = ""
        Else
            runner.DateLabel = cboDateTimeLabel.Text
            ' The last format entry selects the seconds-since mode with the reference picker's
            ' value. With an empty list, both sides are -1, so that mode is chosen too.
            If cboTimestampFormat.SelectedIndex = cboTimestampFormat.Items.Count - 1 Then
                runner.SecondsSince = dtpRefTimestamp.Value
            Else
                runner.DateFormat = cboTimestampFormat.Text
            End If
        End If
        If chkHasGpsData.Checked Then
            ' Format index 1 marks positions as degrees and minutes. Every other index leaves the
            ' flag False.
            runner.PositionDdmm = cboGpsFormat.SelectedIndex = 1
            If rdbLatLon_SingleCol.Checked Then
                ' Only the label for the chosen mode is set. Without GPS data, no position label
                ' is set at all.
                runner.LatLonLabel = cboLatLonLabel.Text
            Else
                runner.LatLabel = cboLatLabel.Text
                runner.LonLabel = cboLonLabel.Text
            End If
        End If
        Return runner
    End Function

    ''' <summary>The first values' times as the date and time settings read them.</summary>
    Private Sub ShowDateTimeSample()
        ' With no labels loaded, the earlier sample text stays.
        If mlstLabels.Count = 0 Then Return
        Dim runner As CleanerRunner = BuildRunner()
        ' IndexOf gives -1 for a blank or missing label, unless the label row itself has an empty
        ' field, which matches a blank combo.
        Dim iDate As Integer = mlstLabels.IndexOf(runner.DateLabel)
        Dim iTime As Integer = mlstLabels.IndexOf(runner.TimeLabel)
        Dim sb As New Text.StringBuilder
        If iDate >= 0 Then
            ' Reads at most five rows starting at the value row.
            Dim lines As List(Of String) = IO.File.ReadLines(txtFilePath.Text).Skip(runner.ValuesRow - 1).Take(5).ToList
            For Each line As String In lines
                ' Unlike the preview, each line detects its own separator here.
                Dim cells() As String = line.Split(CleanerRunner.DetectSeparator(line)).Skip(runner.LabelsCol - 1).ToArray
                ' A line too short to hold the date or time cell is skipped, not shown as an
                ' error.
                If cells.Length <= Math.Max(iDate, iTime) Then Continue For
                Dim t As Date = runner.RowTime(cells(iDate), If(iTime >= 0, cells(iTime), ""))
                ' A Date.MinValue result is shown as "not a time". Times are shown to the
                ' millisecond.
                sb.AppendLine(cells(iDate) & If(iTime >= 0, " " & cells(iTime), "") & "  →  " & If(t = Date.MinValue, "not a time", t.ToString("yyyy-MM-dd HH:mm:ss.fff")))
            Next
        End If
        txtDateTimeLabels.Text = sb.ToString
    End Sub

    Private Sub ShowLatLonSample()
        If mlstLabels.Count = 0 Then Return
        Dim labels As New List(Of String)
        ' Single-column mode checks one label and separate mode checks two.
        If rdbLatLon_SingleCol.Checked Then labels.Add(cboLatLonLabel.Text) Else labels.AddRange({cboLatLabel.Text, cboLonLabel.Text})
        Dim idx As List(Of Integer) = labels.Select(Function(l) mlstLabels.IndexOf(l)).ToList
        Dim sb As New Text.StringBuilder
        ' Nothing is shown unless GPS is on and every required label was found.
        If chkHasGpsData.Checked AndAlso idx.All(Function(i) i >= 0) Then
            For Each line As String In IO.File.ReadLines(txtFilePath.Text).Skip(CInt(numValues_Row.Value) - 1).Take(5)
                Dim cells() As String = line.Split(CleanerRunner.DetectSeparator(line)).Skip(CInt(numLabels_Col.Value) - 1).ToArray
                ' Indices past a short line are dropped, so such a line shows fewer values.
                sb.AppendLine(String.Join("  ", idx.Where(Function(i) i < cells.Length).Select(Function(i) cells(i))))
            Next
        End If
        txtLatLonLabels.Text = sb.ToString
    End Sub

    Private Sub OnFormatChanged(sender As Object, e As EventArgs)
        ' Shared by the date, time and timestamp format combos, since all three only affect the
        ' date and time sample.
        ShowDateTimeSample()
    End Sub

    Private Sub OnTimeModeChanged(sender As Object, e As EventArgs)
        ' Both radio buttons fire on a switch, one unchecking and one checking, so the refresh
        ' below runs twice.
        gpTimeStamp.Enabled = rdbTimestamp.Checked
        For Each c As Control In New Control() {cboDateLabel, cboDateFormat, cboTimeLabel, cboTimeFormat}
            c.Enabled = rdbDateAndTime.Checked
        Next
        ShowDateTimeSample()
    End Sub

    Private Sub OnLatLonModeChanged(sender As Object, e As EventArgs)
        ' The output position group follows the same checkbox, so output settings for position are
        ' only editable when the log has positions.
        gpLatLon.Enabled = chkHasGpsData.Checked
        cboLatLonLabel.Enabled = rdbLatLon_SingleCol.Checked
        cboLatLabel.Enabled = rdbLatLon_SeparateCol.Checked
        cboLonLabel.Enabled = rdbLatLon_SeparateCol.Checked
        gpO_LatLon.Enabled = chkHasGpsData.Checked
        ShowLatLonSample()
    End Sub

    ''' <summary>Finds the time and position columns by their names.</summary>
    Private Sub OnAutoConfigureClick(sender As Object, e As EventArgs)
        ' Searches names in the order given, and for each name tries every label ignoring case.
        ' The log's own spelling is returned. For example, labels "utc" and "TIME" with names
        ' Time, Clock, UTC give "TIME". No match gives "".
        Dim find = Function(names() As String) As String
                       For Each n As String In names
                           For Each l As String In mlstLabels
                               If l.Equals(n, StringComparison.OrdinalIgnoreCase) Then Return l
                           Next
                       Next
                       Return ""
                   End Function
        Dim dateLabel As String = find({"Date", "Day"})
        Dim timeLabel As String = find({"Time", "Clock", "UTC"})
        Dim stampLabel As String = find({"DateTime", "Timestamp", "Date/Time"})
        ' Timestamp mode is chosen only when there is no date column but a timestamp column
        ' exists. In every other case, date and time mode is used.
        If dateLabel = "" AndAlso stampLabel <> "" Then
            rdbTimestamp.Checked = True
            cboDateTimeLabel.SelectedItem = stampLabel
        Else
            rdbDateAndTime.Checked = True
            ' Unfound labels are "", which selects the blank item that LoadLabels put first.
            cboDateLabel.SelectedItem = dateLabel
            cboTimeLabel.SelectedItem = timeLabel
        End If
        Dim lat As String = find({"Lat", "Latitude"}), lon As String = find({"Lon", "Long", "Longitude"})
        ' Positions are enabled only when both a latitude and a longitude label are found.
        chkHasGpsData.Checked = lat <> "" AndAlso lon <> ""
        ' Separate-column mode is always chosen, whether or not positions were found.
        rdbLatLon_SeparateCol.Checked = True
        cboLatLabel.SelectedItem = lat
        cboLonLabel.SelectedItem = lon
        PostMessage(lblMessage, txtMessage, "Date " & dateLabel & ", time " & timeLabel & ", lat " & lat & ", lon " & lon, False)
    End Sub

#End Region

#Region "Tabs and menu"

    Private Sub OnNextTabClick(sender As Object, e As EventArgs)
        ' The index stops at the last page instead of wrapping. It tracks these buttons only;
        ' clicking a tab header does not change it.
        mintTabIndex = Math.Min(mintTabIndex + 1, mtabpgTabPages.Length - 1)
        tbcMain.SelectedTab = CurrentTabPage
    End Sub

    Private Sub OnPrevTabClick(sender As Object, e As EventArgs)
        ' The index stops at 0, the first page.
        mintTabIndex = Math.Max(mintTabIndex - 1, 0)
        tbcMain.SelectedTab = CurrentTabPage
    End Sub

    Private Sub OnBackToFirstTabClick(sender As Object, e As EventArgs)
        mintTabIndex = 0
        tbcMain.SelectedTab = CurrentTabPage
    End Sub

    Private Sub OnSkipToEndClick(sender As Object, e As EventArgs)
        mintTabIndex = mtabpgTabPages.Length - 1
        tbcMain.SelectedTab = CurrentTabPage
    End Sub

    Private Sub OnExitClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub OnCloseClick(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub OnViewErrorLogClick(sender As Object, e As EventArgs)
        ' Shows the variable read errors from the last run, followed by the message box text.
        MessageBox.Show(Me, txtVarErrors.Text & Environment.NewLine & txtMessage.Text, mnuViewErrorLog.Text)
    End Sub

    Private Sub OnDecimalWarningOk(sender As Object, e As EventArgs)
        pnlWarningDecimalAdminRights.Visible = False
    End Sub

    ''' <summary>Every setting back to its start, the log kept.</summary>
    Private Sub OnResetClick(sender As Object, e As EventArgs)
        ' Row filters and the start/end speed trim are cleared through the same handler the Clear
        ' all button uses.
        OnClearAllFiltersClick(sender, e)
        igCalcVars.Rows.Clear()
        igCalcVars_TextToNum.Rows.Clear()
        ucWindLog.SourceKind = WindSourceSettings.WindSourceKind.None
        ' Leaves a 1 second output interval.
        numOutputFreq_h.Value = 0 : numOutputFreq_m.Value = 0 : numOutputFreq_s.Value = 1 : numOutputFreq_ms.Value = 0
        chkOffsetBow.Checked = False
        txtShiftOutputTimeBy.Text = ""
        ' Each change fires OnNumericChanged. The explicit LoadLabels below still runs when the
        ' values were already at these defaults. Rebuilding the grid selects every variable again.
        ' The date, time and position combos keep their choices where the label still exists.
        numLabels_Row.Value = 1 : numLabels_Col.Value = 1 : numValues_Row.Value = 2
        LoadLabels()
    End Sub

    ''' <summary>Controls whose values a config file holds.</summary>
    Private Iterator Function ConfigControls(ByVal parent As Control) As IEnumerable(Of Control)
        ' The walk is depth-first, yielding a control before its children. It recurses into every
        ' container, including tab pages and user controls, even those that are not themselves
        ' saved.
        For Each c As Control In parent.Controls
            If TypeOf c Is TextBox OrElse TypeOf c Is ComboBox OrElse TypeOf c Is NumericUpDown OrElse TypeOf c Is CheckBox OrElse TypeOf c Is RadioButton OrElse TypeOf c Is DateTimePicker Then
                ' Unnamed controls and the three result boxes are left out. LoadConfig keys the
                ' rest by name, so names must be unique across the whole tree.
                If c.Name <> "" AndAlso c IsNot txtMessage AndAlso c IsNot txtStats AndAlso c IsNot txtVarErrors Then Yield c
            End If
            For Each child As Control In ConfigControls(c)
                Yield child
            Next
        Next
    End Function

    ''' <summary>A config file: a line "name=value" per control, then the grids' rows.</summary>
    Private Sub SaveConfig(ByVal file As String)
        ' An existing file is overwritten.
        Using sw As New IO.StreamWriter(file, False)
            For Each c As Control In ConfigControls(Me)
                Dim value As String
                If TypeOf c Is CheckBox Then
                    value = CStr(CType(c, CheckBox).Checked)
                ElseIf TypeOf c Is RadioButton Then
                    value = CStr(CType(c, RadioButton).Checked)
                ElseIf TypeOf c Is NumericUpDown Then
                    ' Invariant culture keeps "1.5" readable on any locale, matching the
                    ' Decimal.Parse in SetControl.
                    value = CType(c, NumericUpDown).Value.ToString(Globalization.CultureInfo.InvariantCulture)
                ElseIf TypeOf c Is DateTimePicker Then
                    ' The round-trip "o" format matches the RoundtripKind parse in SetControl.
                    value = CType(c, DateTimePicker).Value.ToString("o")
                Else
                    value = c.Text
                End If
                ' Line breaks become spaces so each control stays on one line. The loader splits
                ' at the first "=", so an "=" inside the value is kept.
                sw.WriteLine(c.Name & "=" & value.Replace(Environment.NewLine, " "))
            Next
            For Each row As iGRow In igVars.Rows
                ' Written as "var:label=True|output". A label containing "=" or an output name
                ' containing "|" will not read back, because of how LoadConfig splits these lines.
                sw.WriteLine("var:" & CStr(row.Cells("Name").Value) & "=" & CStr(CBool(row.Cells("Sel").Value)) & "|" & CStr(row.Cells("Output").Value))
            Next
            For Each row As iGRow In igCalcVars.Rows
                ' Cell values are joined with "|", in the same key order that LoadConfig and the
                ' grid files use.
                sw.WriteLine("calc:" & String.Join("|", {"Name", "Type", "Decimals", "Formula"}.Select(Function(k) CStr(row.Cells(k).Value))))
            Next
            For Each row As iGRow In igCalcVars_TextToNum.Rows
                sw.WriteLine("t2n:" & String.Join("|", {"Name", "Variable", "Default", "Map"}.Select(Function(k) CStr(row.Cells(k).Value))))
            Next
        End Using
    End Sub

    ''' <summary>A config file's settings; with logFile, for that log in place of the config's own.</summary>
    Private Sub LoadConfig(ByVal file As String, Optional ByVal logFile As String = Nothing)
        Dim lines() As String = IO.File.ReadAllLines(file)
        ' Substitutes the log path line when logFile is given. A config without that line keeps
        ' whatever path the box already holds.
        If logFile IsNot Nothing Then lines = lines.Select(Function(l) If(l.StartsWith(txtFilePath.Name & "="), txtFilePath.Name & "=" & logFile, l)).ToArray
        ' ToDictionary throws on a repeated name, so every saved control name must be unique.
        Dim byName As Dictionary(Of String, Control) = ConfigControls(Me).ToDictionary(Function(c) c.Name)
        ' the log first, so that its labels are there for the boxes
        For Each line As String In lines.Where(Function(l) l.StartsWith(txtFilePath.Name & "=") OrElse l.StartsWith("num"))
            SetControl(byName, line)
        Next
        ' Called explicitly so the labels are loaded even when none of the first-pass values
        ' changed.
        LoadLabels()
        ' Calculated and text-to-number rows are replaced, not merged.
        igCalcVars.Rows.Clear()
        igCalcVars_TextToNum.Rows.Clear()
        ' Second pass over every line, including the first-pass ones. SetControl skips unchanged
        ' text, so the log is not reloaded again.
        For Each line As String In lines
            If line.StartsWith("var:") Then
                ' The label sits between "var:" and the first "=". A "var:" line without "=" makes
                ' Substring throw.
                Dim name As String = line.Substring(4, line.IndexOf("="c) - 4)
                Dim parts() As String = line.Substring(line.IndexOf("="c) + 1).Split("|"c)
                For Each row As iGRow In igVars.Rows
                    ' Only rows whose label matches and whose value has exactly two parts are
                    ' updated. Labels missing from the config keep the defaults LoadLabels set.
                    If CStr(row.Cells("Name").Value) = name AndAlso parts.Length = 2 Then row.Cells("Sel").Value = CBool(parts(0)) : row.Cells("Output").Value = parts(1)
                Next
            ElseIf line.StartsWith("calc:") Then
                AddGridRow(igCalcVars, {"Name", "Type", "Decimals", "Formula"}, line.Substring(5).Split("|"c))
            ElseIf line.StartsWith("t2n:") Then
                AddGridRow(igCalcVars_TextToNum, {"Name", "Variable", "Default", "Map"}, line.Substring(4).Split("|"c))
            Else
                SetControl(byName, line)
            End If
        Next
        ' Run last, because the selection changes above affect which rows "selected only" shows.
        ApplyVarsView()
    End Sub

    Private Shared Sub SetControl(ByVal byName As Dictionary(Of String, Control), ByVal line As String)
        Dim i As Integer = line.IndexOf("="c)
        ' Lines without "=" or with names not on the form, such as controls that no longer exist,
        ' are ignored.
        If i < 0 OrElse Not byName.ContainsKey(line.Substring(0, i)) Then Return
        Dim c As Control = byName(line.Substring(0, i))
        Dim value As String = line.Substring(i + 1)
        Try
            If TypeOf c Is CheckBox Then
                CType(c, CheckBox).Checked = CBool(value)
            ElseIf TypeOf c Is RadioButton Then
                ' Only True is applied. Checking one radio button unchecks its group partners, so
                ' a later False line must not undo it.
                If CBool(value) Then CType(c, RadioButton).Checked = True
            ElseIf TypeOf c Is NumericUpDown Then
                CType(c, NumericUpDown).Value = Decimal.Parse(value, Globalization.CultureInfo.InvariantCulture)
            ElseIf TypeOf c Is DateTimePicker Then
                CType(c, DateTimePicker).Value = Date.Parse(value, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind)
            ElseIf TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList Then
                ' For a list-only combo, the exact item text is selected. Text not in the list
                ' gives -1, which leaves nothing selected.
                CType(c, ComboBox).SelectedIndex = CType(c, ComboBox).Items.IndexOf(value)
            ElseIf c.Text <> value Then
                c.Text = value
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub AddGridRow(ByVal grid As iGrid, ByVal keys() As String, ByVal values() As String)
        Dim row As iGRow = grid.Rows.Add
        ' Extra values are ignored and missing ones leave cells empty. A "|" inside a saved value
        ' shifts every later field.
        For k As Integer = 0 To Math.Min(keys.Length, values.Length) - 1
            row.Cells(keys(k)).Value = values(k)
        Next
    End Sub

    Private Sub AddRecentConfig(ByVal file As String)
        For Each item As ToolStripItem In mnuRecentConfigFiles.DropDownItems
            ' An exact text match means the file is already listed, so it is not added twice.
            If item.Text = file Then Return
        Next
        Dim mnu As New ToolStripMenuItem(file)
        ' The lambda captures this call's file parameter, so each menu item reloads its own file.
        AddHandler mnu.Click, Sub() LoadConfig(file)
        ' Inserting at 0 keeps the most recent file on top.
        mnuRecentConfigFiles.DropDownItems.Insert(0, mnu)
    End Sub

    Private Sub OnLoadConfigClick(sender As Object, e As EventArgs)
        ' The same dialog is used for logs, configs, filters and grid files.
        If ofdOpenFile.ShowDialog(Me) <> DialogResult.OK Then Return
        LoadConfig(ofdOpenFile.FileName)
        AddRecentConfig(ofdOpenFile.FileName)
    End Sub

    Private Sub OnSaveConfigClick(sender As Object, e As EventArgs)
        If sfdSaveFile.ShowDialog(Me) <> DialogResult.OK Then Return
        SaveConfig(sfdSaveFile.FileName)
        AddRecentConfig(sfdSaveFile.FileName)
    End Sub

#End Region

#Region "Variables"

    ''' <summary>Rows shown: those matching the search, only the kept ones when asked.</summary>
    Private Sub ApplyVarsView()
        ' Stored trimmed, so leading or trailing spaces in the search box do not affect matching.
        mstrSearchValue = txtSearchVariables.Text.Trim
        For Each row As iGRow In igVars.Rows
            Dim name As String = CStr(row.Cells("Name").Value)
            ' A row is visible when it passes both tests: it is selected, or "selected only" is
            ' off; and the search is empty or the name contains it, ignoring case. For example,
            ' "spd" shows "SPD_kn".
            row.Visible = (Not chkVarsSelectedOnly.Checked OrElse CBool(row.Cells("Sel").Value)) AndAlso (mstrSearchValue = "" OrElse name.IndexOf(mstrSearchValue, StringComparison.OrdinalIgnoreCase) >= 0)
        Next
        mstrPrevSearchValue = mstrSearchValue
    End Sub

    Private Sub OnVarSelectAllClick(sender As Object, e As EventArgs)
        For Each row As iGRow In igVars.Rows
            ' Only visible rows change, so with a search active, All and None affect only the
            ' matching variables.
            If row.Visible Then row.Cells("Sel").Value = (sender Is btnVars_All)
        Next
        ' With "selected only" on, None hides every row it just cleared.
        ApplyVarsView()
    End Sub

    Private Sub OnVarsSelectedOnlyChanged(sender As Object, e As EventArgs)
        ApplyVarsView()
    End Sub

    Private Sub OnSearchVariablesChanged(sender As Object, e As EventArgs)
        ApplyVarsView()
    End Sub

    Private Sub OnClearSearchClick(sender As Object, e As EventArgs)
        ' Clearing the text fires OnSearchVariablesChanged, which shows the rows again.
        txtSearchVariables.Text = ""
    End Sub

    Private Sub OnVarsCellToolTipText(sender As Object, e As iGRequestCellToolTipTextEventArgs)
        ' The sample is the value read from the first value row.
        If e.RowIndex >= 0 AndAlso e.RowIndex < igVars.Rows.Count Then e.Text = "First value: " & CStr(igVars.Rows(e.RowIndex).Cells("Sample").Value)
    End Sub

    Private Sub OnVarsElemControlToolTipText(sender As Object, e As iGRequestCellElemControlToolTipTextEventArgs)
        e.Text = "Keep this variable in the output"
    End Sub

    Private Sub OnVarsColHdrToolTipText(sender As Object, e As iGRequestColHdrToolTipTextEventArgs)
        ' Assumes the columns are Sel, Name, Output and Sample in that order. The index is
        ' clamped, so any column past the fourth reuses the Sample text.
        e.Text = {"Kept in the output", "Label in the log", "Label in the output (letters, digits and _)", "Value in the first value row"}(Math.Min(Math.Max(e.ColIndex, 0), 3))
    End Sub

    ''' <summary>An output name with characters outside the allowed ones is shown in bold red.</summary>
    Private Sub OnVarsAfterCommitEdit(sender As Object, e As iGAfterCommitEditEventArgs)
        If e.RowIndex < 0 OrElse e.RowIndex >= igVars.Rows.Count Then Return
        Dim cell As iGCell = igVars.Rows(e.RowIndex).Cells("Output")
        Dim name As String = CStr(cell.Value)
        ' An empty name also counts as invalid. The check uses the allowed-character constant.
        Dim ok As Boolean = Not String.IsNullOrEmpty(name) AndAlso name.All(Function(ch) gstrAllowableStringChars.Contains(ch))
        ' Runs after an edit in any column, so the Output cell is re-checked each time.
        ' SetUpRunner ignores an empty output name and keeps the label.
        cell.Style.Font = If(ok, gfontNormal, gfontError)
        ' Color.Empty puts the grid's default back color back.
        cell.BackColor = If(ok, Color.Empty, Color.MistyRose)
    End Sub

    Private Sub OnVarsCellClick(sender As Object, e As iGCellClickEventArgs)
        If e.RowIndex >= 0 AndAlso e.RowIndex < igVars.Rows.Count Then lblMessage.Text = CStr(igVars.Rows(e.RowIndex).Cells("Name").Value) & ": " & CStr(igVars.Rows(e.RowIndex).Cells("Sample").Value)
    End Sub

    ''' <summary>A right click shows the variable's statistics over the whole log.</summary>
    Private Sub OnVarsCellMouseDown(sender As Object, e As iGCellMouseDownEventArgs)
        ' Left clicks and header clicks, which have a negative row index, are ignored.
        If e.Button <> MouseButtons.Right OrElse e.RowIndex < 0 OrElse e.RowIndex >= igVars.Rows.Count Then Return
        Dim name As String = CStr(igVars.Rows(e.RowIndex).Cells("Name").Value)
        ' Rows come from mlstLabels, so the name is always found. For a repeated label, this is
        ' the first column with that name.
        Dim k As Integer = mlstLabels.IndexOf(name)
        Dim numbers As New List(Of Double)
        Dim texts As New Dictionary(Of String, Integer)
        ' Unlike the previews, the whole log from the value row on is read on each right click.
        For Each line As String In IO.File.ReadLines(txtFilePath.Text).Skip(CInt(numValues_Row.Value) - 1)
            ' The same column skip as LoadLabels keeps k aligned with the label.
            Dim cells() As String = line.Split(CleanerRunner.DetectSeparator(line)).Skip(CInt(numLabels_Col.Value) - 1).ToArray
            If k >= cells.Length Then Continue For
            Dim v As Double
            ' Parsed with invariant culture, so "1,5" counts as text, not as a number, on every
            ' locale.
            If Double.TryParse(cells(k), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
                numbers.Add(v)
            Else
                ' Non-numeric cells are counted by their exact text, empty cells included.
                texts(cells(k)) = If(texts.ContainsKey(cells(k)), texts(cells(k)), 0) + 1
            End If
        Next
        Dim frm As New DataPlotForm
        frm.Text = name
        ' Numeric summary first, then each distinct text with its count. For 2, 4 and 9 this gives
        ' "3 values, min 2, max 9, mean 5". Either part is omitted when it has no entries.
        frm.lblStats.Text = If(numbers.Count > 0, String.Format(Globalization.CultureInfo.InvariantCulture, "{0} values, min {1}, max {2}, mean {3:0.###}", numbers.Count, numbers.Min, numbers.Max, numbers.Average), "") &
                            If(texts.Count > 0, Environment.NewLine & String.Join(", ", texts.Select(Function(t) t.Key & " ×" & t.Value)), "")
        frm.lblStats.AutoSize = True
        ' Kept so OnFormClosing can close it together with this form.
        glstPlotForms.Add(frm)
        frm.Show(Me)
    End Sub

#End Region

#Region "Filters"

    Private Sub ClearFilter(ByVal index As Integer)
        ' -1 clears the selection, so SetUpRunner skips the row because its action index is below
        ' 1.
        DF_Var(index).SelectedIndex = -1
        DF_Action(index).SelectedIndex = -1
        DF_VarMinVal(index).Value = 0
        DF_VarNum(index).Value = 0
        ' Index 0 is the default before/after choice, the one SetUpRunner reads as not after.
        DF_BeforeAfterClean(index).SelectedIndex = 0
    End Sub

    Private Sub OnClearAllFiltersClick(sender As Object, e As EventArgs)
        For i As Integer = 0 To GintFilterCount - 1
            ClearFilter(i)
        Next
        ' The start/end speed trim counts as a filter, so Clear all turns it off as well.
        chkDF_StartEndSpeed.Checked = False
    End Sub

    ''' <summary>A filter file: per row "variable|action|min|max|before or after".</summary>
    Private Sub OnSaveFiltersClick(sender As Object, e As EventArgs)
        If sfdSaveFile.ShowDialog(Me) <> DialogResult.OK Then Return
        Using sw As New IO.StreamWriter(sfdSaveFile.FileName, False)
            ' All ten rows are written, empty ones too, so line i of the file always belongs to
            ' filter row i.
            For i As Integer = 0 To GintFilterCount - 1
                ' Invariant culture matches the parse in OnLoadFiltersClick. For example, a row
                ' for Speed from 0 to 25 writes "Speed|", then the action text, then "|0|25|",
                ' then the before/after text.
                sw.WriteLine(String.Join("|", DF_Var(i).Text, DF_Action(i).Text, DF_VarMinVal(i).Value.ToString(Globalization.CultureInfo.InvariantCulture), DF_VarNum(i).Value.ToString(Globalization.CultureInfo.InvariantCulture), DF_BeforeAfterClean(i).Text))
            Next
        End Using
    End Sub

    Private Sub OnLoadFiltersClick(sender As Object, e As EventArgs)
        If ofdOpenFile.ShowDialog(Me) <> DialogResult.OK Then Return
        Dim lines() As String = IO.File.ReadAllLines(ofdOpenFile.FileName)
        ' Extra lines past the ten rows are ignored. A shorter file leaves the remaining rows as
        ' they are.
        For i As Integer = 0 To Math.Min(lines.Length, GintFilterCount) - 1
            Dim p() As String = lines(i).Split("|"c)
            ' A line with fewer than five fields leaves its row unchanged, not cleared.
            If p.Length < 5 Then Continue For
            ' A variable not in the current labels gives -1, so the row has no variable.
            DF_Var(i).SelectedIndex = DF_Var(i).Items.IndexOf(p(0))
            DF_Action(i).SelectedIndex = DF_Action(i).Items.IndexOf(p(1))
            ' No Try here. A number that does not parse or is out of the box's range stops the
            ' load, and rows already set keep their new values.
            DF_VarMinVal(i).Value = Decimal.Parse(p(2), Globalization.CultureInfo.InvariantCulture)
            DF_VarNum(i).Value = Decimal.Parse(p(3), Globalization.CultureInfo.InvariantCulture)
            ' An unknown before/after text falls back to index 0.
            DF_BeforeAfterClean(i).SelectedIndex = Math.Max(0, DF_BeforeAfterClean(i).Items.IndexOf(p(4)))
        Next
    End Sub

    Private Sub OnStartEndSpeedChanged(sender As Object, e As EventArgs)
        cboDF_StartEndSpeedVar.Enabled = chkDF_StartEndSpeed.Checked
        numDF_StartEndSpeedVal.Enabled = chkDF_StartEndSpeed.Checked
        ' Mirrors the chosen speed variable only when the checkbox changes.
        txtDF_StartEndSpeed.Text = If(chkDF_StartEndSpeed.Checked, cboDF_StartEndSpeedVar.Text, "")
    End Sub

#End Region

#Region "Calculations"

    Private Sub OnAddCalcVarClick(sender As Object, e As EventArgs)
        EditCalcVar(Nothing)
    End Sub

    Private Sub EditCalcVar(ByVal row As iGRow)
        ' The Using block disposes the editor on every path, including Cancel.
        Using frm As New CalcEditorForm
            frm.cboCalc_AddVariable.Items.AddRange(mlstLabels.ToArray)
            ' ValueFormat carries the row: Prefix is the name, Style the type, DecimalPlaces the
            ' decimals and Suffix the formula. SetUpRunner reads the grid with the same mapping.
            Dim def As New ValueFormat
            If row IsNot Nothing Then
                def.Prefix = CStr(row.Cells("Name").Value)
                ' Enum.Parse throws if the Type text is not a DisplayMode member, for example
                ' after loading a hand-edited file.
                def.Style = CType([Enum].Parse(GetType(ValueFormats.DisplayMode), CStr(row.Cells("Type").Value)), ValueFormats.DisplayMode)
                def.DecimalPlaces = CInt(row.Cells("Decimals").Value)
                def.Suffix = CStr(row.Cells("Formula").Value)
            End If
            frm.Definition = def
            ' On Cancel, nothing changes and no row is added.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            def = frm.Definition
            ' A new row is created only after OK, so cancelling an Add leaves no empty row.
            If row Is Nothing Then row = igCalcVars.Rows.Add
            row.Cells("Name").Value = def.Prefix
            row.Cells("Type").Value = def.Style.ToString
            row.Cells("Decimals").Value = CStr(def.DecimalPlaces)
            row.Cells("Formula").Value = def.Suffix
        End Using
    End Sub

    ''' <summary>Left click edits a row of the grid, right click removes it.</summary>
    Private Sub EditOrRemoveRow(ByVal grid As iGrid, ByVal e As iGCellMouseDownEventArgs, ByVal edit As Action(Of iGRow))
        If e.RowIndex < 0 OrElse e.RowIndex >= grid.Rows.Count Then Return
        ' A right click removes the row at once, with no confirmation. Any other button opens the
        ' editor for it.
        If e.Button = MouseButtons.Right Then grid.Rows.RemoveAt(e.RowIndex) Else edit(grid.Rows(e.RowIndex))
    End Sub

    Private Sub OnCalcVarsCellMouseDown(sender As Object, e As iGCellMouseDownEventArgs)
        EditOrRemoveRow(igCalcVars, e, AddressOf EditCalcVar)
    End Sub

    Private Sub OnClearAllCalcVarClick(sender As Object, e As EventArgs)
        igCalcVars.Rows.Clear()
    End Sub

    Private Sub SaveGrid(ByVal grid As iGrid, ByVal keys() As String)
        If sfdSaveFile.ShowDialog(Me) <> DialogResult.OK Then Return
        ' One line per row with fields joined by "|". Empty cells are written as empty fields, and
        ' an existing file is replaced.
        IO.File.WriteAllLines(sfdSaveFile.FileName, grid.Rows.Cast(Of iGRow).Select(Function(r) String.Join("|", keys.Select(Function(k) CStr(r.Cells(k).Value)))).ToArray)
    End Sub

    Private Sub LoadGrid(ByVal grid As iGrid, ByVal keys() As String)
        If ofdOpenFile.ShowDialog(Me) <> DialogResult.OK Then Return
        ' The grid is cleared only after a file is chosen, so Cancel keeps the current rows.
        grid.Rows.Clear()
        For Each line As String In IO.File.ReadAllLines(ofdOpenFile.FileName)
            ' Blank lines are skipped.
            If line.Trim <> "" Then AddGridRow(grid, keys, line.Split("|"c))
        Next
    End Sub

    Private Sub OnSaveCalcVarsClick(sender As Object, e As EventArgs)
        SaveGrid(igCalcVars, {"Name", "Type", "Decimals", "Formula"})
    End Sub

    Private Sub OnLoadCalcVarsClick(sender As Object, e As EventArgs)
        LoadGrid(igCalcVars, {"Name", "Type", "Decimals", "Formula"})
    End Sub

    Private Sub OnAddTextToNumClick(sender As Object, e As EventArgs)
        EditTextToNum(Nothing)
    End Sub

    ''' <summary>The map of a text → number row: "text=number;text=number".</summary>
    Private Sub EditTextToNum(ByVal row As iGRow)
        Using frm As New VariableEditorForm
            frm.cboVariable.Items.AddRange(mlstLabels.ToArray)
            ' DataSeries carries the row: Caption is the name, Unit the source variable, BaseValue
            ' the default and Values the text-to-number map.
            frm.Variable = If(row Is Nothing, New DataSeries, RowToSeries(row))
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim v As DataSeries = frm.Variable
            ' As with calculated variables, a row is added only after OK.
            If row Is Nothing Then row = igCalcVars_TextToNum.Rows.Add
            row.Cells("Name").Value = v.Caption
            row.Cells("Variable").Value = v.Unit
            row.Cells("Default").Value = v.BaseValue.ToString(Globalization.CultureInfo.InvariantCulture)
            ' For example, On mapped to 1 and Off mapped to 0 gives "On=1;Off=0".
            row.Cells("Map").Value = String.Join(";", v.Values.Select(Function(p) p.Key & "=" & p.Value.ToString(Globalization.CultureInfo.InvariantCulture)))
        End Using
    End Sub

    Private Shared Function RowToSeries(ByVal row As iGRow) As DataSeries
        Dim v As New DataSeries
        v.Caption = CStr(row.Cells("Name").Value)
        v.Unit = CStr(row.Cells("Variable").Value)
        ' A default that does not parse becomes 0, because TryParse sets its result to 0 on
        ' failure.
        Double.TryParse(CStr(row.Cells("Default").Value), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v.BaseValue)
        ' Appending "" turns an empty cell into an empty string, so Split still works. An empty
        ' map gives one empty pair, which is skipped.
        For Each pair As String In CStr(row.Cells("Map").Value & "").Split(";"c)
            ' The last "=" splits each pair, so a text containing "=" still works. For example,
            ' "a=b=2" maps "a=b" to 2.
            Dim i As Integer = pair.LastIndexOf("="c)
            Dim d As Double
            ' A pair needs a non-empty text and a number. For a repeated text, the last pair wins.
            If i > 0 AndAlso Double.TryParse(pair.Substring(i + 1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then v.Values(pair.Substring(0, i)) = d
        Next
        Return v
    End Function

    Private Sub OnTextToNumCellMouseDown(sender As Object, e As iGCellMouseDownEventArgs)
        EditOrRemoveRow(igCalcVars_TextToNum, e, AddressOf EditTextToNum)
    End Sub

    Private Sub OnClearAllTextToNumClick(sender As Object, e As EventArgs)
        igCalcVars_TextToNum.Rows.Clear()
    End Sub

    Private Sub OnSaveTextToNumClick(sender As Object, e As EventArgs)
        SaveGrid(igCalcVars_TextToNum, {"Name", "Variable", "Default", "Map"})
    End Sub

    Private Sub OnLoadTextToNumClick(sender As Object, e As EventArgs)
        LoadGrid(igCalcVars_TextToNum, {"Name", "Variable", "Default", "Map"})
    End Sub

#End Region

#Region "Output"

    ''' <summary>Seconds between output rows.</summary>
    Private ReadOnly Property OutputIntervalSeconds As Double
        Get
            ' The sum is computed in Decimal, then converted. For example, 0 h, 1 min, 30 s and
            ' 250 ms give 60 + 30 + 0.25 = 90.25 seconds.
            Return CDbl(numOutputFreq_h.Value * 3600 + numOutputFreq_m.Value * 60 + numOutputFreq_s.Value + numOutputFreq_ms.Value / 1000)
        End Get
    End Property

    Private Sub OnOutputFreqChanged(sender As Object, e As EventArgs)
        ' Shared by all four interval boxes. Up to three decimals are shown, so 90.25 appears as
        ' "= 90.25 s".
        lblOutputFreqSec.Text = "= " & OutputIntervalSeconds.ToString("0.###", Globalization.CultureInfo.InvariantCulture) & " s"
    End Sub

    Private Sub OnInterpolateChecked(sender As Object, e As EventArgs)
        numInterpolateDataSeconds.Enabled = chkInterpolateData.Checked
    End Sub

    Private Sub OnOffsetBowChanged(sender As Object, e As EventArgs)
        numBowOffsetFt.Enabled = chkOffsetBow.Checked
        cboBowOffsetAlong.Enabled = chkOffsetBow.Checked
        ' Mirrors the heading variable only when the checkbox changes.
        txtBowOffsetAlong.Text = If(chkOffsetBow.Checked, cboBowOffsetAlong.Text, "")
    End Sub

    Private Sub OnOutputModeChanged(sender As Object, e As EventArgs)
        ' The second label box is used only in the separate-column modes.
        txtO_TimeLabel.Enabled = rdbO_DateTimeSeparate.Checked
        txtO_LonLabel.Enabled = rdbO_LatLonSeparate.Checked
    End Sub

    Private Sub OnDateTimeSameAsInputClick(sender As Object, e As EventArgs)
        rdbO_DateTimeSeparate.Checked = rdbDateAndTime.Checked
        rdbO_DateTimeSingleCol.Checked = rdbTimestamp.Checked
        txtO_DateTimeLabel.Text = If(rdbDateAndTime.Checked, cboDateLabel.Text, cboDateTimeLabel.Text)
        txtO_TimeLabel.Text = If(rdbDateAndTime.Checked, cboTimeLabel.Text, "")
        ' Format index 0 leaves the output time settings unset in SetUpRunner unless a shift is
        ' also given.
        cboO_DateTimeFormat.SelectedIndex = 0
    End Sub

    Private Sub OnLatLonSameAsInputClick(sender As Object, e As EventArgs)
        rdbO_LatLonSeparate.Checked = rdbLatLon_SeparateCol.Checked
        rdbO_LatLonSingleCol.Checked = rdbLatLon_SingleCol.Checked
        txtO_LatLonLabel.Text = If(rdbLatLon_SingleCol.Checked, cboLatLonLabel.Text, cboLatLabel.Text)
        txtO_LonLabel.Text = If(rdbLatLon_SingleCol.Checked, "", cboLonLabel.Text)
        ' Copies the index, which assumes both format combos list the same entries in the same
        ' order.
        cboO_LatLonFormat.SelectedIndex = cboGpsFormat.SelectedIndex
    End Sub

    Private Sub OnShiftOutputTimeClick(sender As Object, e As EventArgs)
        Using dlg As New TimeOffsetDialog
            ' The current box text is parsed through the property getter. An unreadable text
            ' starts the dialog at 0.
            dlg.OffsetSeconds = ShiftOutputTimeBy_s
            ' CInt rounds the dialog's value to whole seconds before the setter rewrites the box.
            If dlg.ShowDialog(Me) = DialogResult.OK Then ShiftOutputTimeBy_s = CInt(dlg.OffsetSeconds)
        End Using
    End Sub

    Private Sub OnOpenOutputFolderClick(sender As Object, e As EventArgs)
        Try
            ' Starting a folder path opens it in the shell. A missing or empty path raises an
            ' exception, which is shown as a message.
            Process.Start(txtTempFilePath.Text)
        Catch ex As Exception
            PostMessage(lblMessage, txtMessage, ex.Message, True)
        End Try
    End Sub

    Private Sub OnStopThreadClick(sender As Object, e As EventArgs)
        ' Only sets the runner's flag. The click can be handled during a run because the progress
        ' handler calls Application.DoEvents.
        If gcrRunner IsNot Nothing Then gcrRunner.Cancel = True
    End Sub

    ''' <summary>
    ''' Writes name_clean.ext in the output folder: the kept variables under their output names,
    ''' the filters, the text → number and calculated variables, the wind, and the output time
    ''' and position as the Output tab sets them.
    ''' </summary>
    Private Sub OnDoCleanClick(sender As Object, e As EventArgs)
        If Not LogFileFound(txtFilePath.Text, lblMessage, txtMessage) Then Return
        ' The runner is built from the current tabs on every click, then run on the UI thread.
        SetUpRunner()
        RunCleaner(sender, e)
    End Sub

    ''' <summary>
    ''' The runner that a config saved through File > Save config sets up, for logFile and into
    ''' outputFile, as the Clean button runs it.
    ''' </summary>
    Friend Shared Function RunnerFromConfig(ByVal configFile As String, ByVal logFile As String, ByVal outputFile As String) As CleanerRunner
        ' The form is never shown, so Load never fires. OnFormLoad is called by hand to fill the
        ' filter dictionaries and load logFile, and the empty output folder lets LoadFile default
        ' it to the log's folder.
        Using frm As New CleanerForm(New StatusReporter, "", logFile, "")
            frm.OnFormLoad(Nothing, Nothing)
            ' The log path lines in the config are replaced with logFile, so the config's labels
            ' are read against that log.
            frm.LoadConfig(configFile, logFile)
            frm.SetUpRunner()
            ' Replaces the name_clean path that SetUpRunner derived.
            frm.gcrRunner.OutputFile = outputFile
            ' The form is disposed on return. The returned runner is a separate object built by
            ' SetUpRunner.
            Return frm.gcrRunner
        End Using
    End Function

    ''' <summary>gcrRunner as the tabs set it up.</summary>
    Private Sub SetUpRunner()
        gcrRunner = BuildRunner()
        ' An empty output folder falls back to the log's own folder.
        Dim folder As String = If(txtTempFilePath.Text = "", IO.Path.GetDirectoryName(IO.Path.GetFullPath(txtFilePath.Text)), txtTempFilePath.Text)
        ' For example, race.csv becomes race_clean.csv in that folder.
        gcrRunner.OutputFile = IO.Path.Combine(folder, IO.Path.GetFileNameWithoutExtension(txtFilePath.Text) & "_clean" & IO.Path.GetExtension(txtFilePath.Text))
        gcrRunner.SelectedLabels = New List(Of String)
        For Each row As iGRow In igVars.Rows
            ' Unselected variables are left out of the output.
            If Not CBool(row.Cells("Sel").Value) Then Continue For
            Dim name As String = CStr(row.Cells("Name").Value)
            gcrRunner.SelectedLabels.Add(name)
            ' A rename is recorded only when the output name is set and differs, so an empty
            ' Output cell keeps the label.
            If CStr(row.Cells("Output").Value) <> "" AndAlso CStr(row.Cells("Output").Value) <> name Then gcrRunner.Renames(name) = CStr(row.Cells("Output").Value)
        Next
        For i As Integer = 0 To GintFilterCount - 1
            ' A row counts only with a variable and an action index of at least 1. Index 1 means
            ' keep the range, any higher index means not keep, and before/after index 1 means
            ' after cleaning.
            If DF_Var(i).Text = "" OrElse DF_Action(i).SelectedIndex <= 0 Then Continue For
            ' The designer's min box gives Min and the max box gives Max.
            gcrRunner.Filters.Add(New CleanerRunner.Filter With {.Label = DF_Var(i).Text, .Min = CDbl(DF_VarMinVal(i).Value), .Max = CDbl(DF_VarNum(i).Value), .Keep = DF_Action(i).SelectedIndex = 1, .After = DF_BeforeAfterClean(i).SelectedIndex = 1})
        Next
        If chkDF_StartEndSpeed.Checked Then
            gcrRunner.TrimSpeedLabel = cboDF_StartEndSpeedVar.Text
            gcrRunner.TrimSpeed = CDbl(numDF_StartEndSpeedVal.Value)
        End If
        For Each row As iGRow In igCalcVars_TextToNum.Rows
            gcrRunner.TextToNumber.Add(RowToSeries(row))
        Next
        For Each row As iGRow In igCalcVars.Rows
            ' Val reads a non-numeric decimals cell as 0. Enum.Parse still throws on an unknown
            ' type text.
            gcrRunner.Calculated.Add(New ValueFormat With {.Prefix = CStr(row.Cells("Name").Value), .Suffix = CStr(row.Cells("Formula").Value), .DecimalPlaces = CInt(Val(row.Cells("Decimals").Value)),
                                                            .Style = CType([Enum].Parse(GetType(ValueFormats.DisplayMode), CStr(row.Cells("Type").Value)), ValueFormats.DisplayMode)})
        Next
        gcrRunner.Wind = ucWindLog.SourceSettings
        gcrRunner.IntervalSeconds = OutputIntervalSeconds
        If chkInterpolateData.Checked Then gcrRunner.InterpolateSeconds = CDbl(numInterpolateDataSeconds.Value)
        ' Output time settings are passed only when a format other than the first is chosen or the
        ' shift is non-zero. With index 0 and no shift, none are set. The property is parsed twice
        ' from the same text, so both reads agree.
        If cboO_DateTimeFormat.SelectedIndex > 0 OrElse ShiftOutputTimeBy_s <> 0 Then
            gcrRunner.OutputTimeFormat = cboO_DateTimeFormat.Text
            gcrRunner.OutputTimeSeparate = rdbO_DateTimeSeparate.Checked
            ' Blank output labels default to "Date" and "Time".
            gcrRunner.OutputDateLabel = If(txtO_DateTimeLabel.Text = "", "Date", txtO_DateTimeLabel.Text)
            gcrRunner.OutputTimeLabel = If(txtO_TimeLabel.Text = "", "Time", txtO_TimeLabel.Text)
            gcrRunner.ShiftSeconds = ShiftOutputTimeBy_s
        End If
        ' Output position and bow offset are set only when the log has GPS data.
        If chkHasGpsData.Checked Then
            gcrRunner.OutputPositionDdmm = cboO_LatLonFormat.SelectedIndex = 1
            gcrRunner.OutputPositionSingle = rdbO_LatLonSingleCol.Checked
            gcrRunner.OutputLatLabel = txtO_LatLonLabel.Text
            gcrRunner.OutputLonLabel = txtO_LonLabel.Text
            If chkOffsetBow.Checked Then
                gcrRunner.BowOffsetFt = CDbl(numBowOffsetFt.Value)
                gcrRunner.BowHeadingLabel = cboBowOffsetAlong.Text
            End If
        End If
    End Sub

    Private Sub RunCleaner(sender As Object, e As EventArgs)
        ' The handler belongs to this run's runner alone, so handlers never pile up across runs.
        ' DoEvents keeps the form responsive during the synchronous Run, which is how the Stop
        ' button and close attempts are seen.
        AddHandler gcrRunner.ProgressChanged, Sub(p)
                                                  prbOutput.Value = p
                                                  Application.DoEvents()
                                              End Sub
        ' Marks the run as in progress, so OnFormClosing refuses to close until it ends.
        gbolCleanAborted = False
        Dim started As Date = Now
        Try
            gcrRunner.Run()
            txtStats.Text = "Rows read: " & gcrRunner.RowsRead & Environment.NewLine & "Rows written: " & gcrRunner.RowsWritten & Environment.NewLine &
                            "Output: " & gcrRunner.OutputFile & Environment.NewLine & "Time: " & (Now - started).TotalSeconds.ToString("0.0") & " s"
            ' At most 200 variables with read errors are listed, one per line.
            txtVarErrors.Text = String.Join(Environment.NewLine, gcrRunner.VariableErrors.Take(gintTroubleLimit).Select(Function(p) p.Key & ": " & p.Value & " cells not read"))
            PostMessage(lblMessage, txtMessage, gcrRunner.RowsWritten & " rows written to " & gcrRunner.OutputFile, False)
            ' Raised only after a successful run. A failed run skips it.
            RaiseEvent Completed()
            If chkShowInFolderWhenDone.Checked Then OnOpenOutputFolderClick(sender, e)
        Catch ex As Exception
            ' A failed run ends here with its message shown, and no statistics are written.
            gbolCleanAborted = True
            PostMessage(lblMessage, txtMessage, ex.Message, True)
        End Try
        ' Reached after both success and failure. Clearing the runner and the flag lets the form
        ' close again and starts the next run fresh.
        gcrRunner = Nothing
        gbolCleanAborted = True
    End Sub

#End Region

#End Region

End Class
