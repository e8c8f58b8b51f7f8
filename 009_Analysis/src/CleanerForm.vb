Imports System.ComponentModel
Imports System.Windows.Forms
Imports TenTec.Windows.iGridLib

Partial Public Class CleanerForm
    Private mhtbData As Hashtable = New Hashtable
    Private gbolCleanAborted As Boolean = True
    Private msndMain As StatusReporter
    Private gstrInputFilePath As String = ""
    Private gstrVarConfig As String = ""
    Private gstrTempFilePath As String = ""
    Private Const gintTroubleLimit As Integer = 200
    ''' <summary>Holds array of tab pages to be able easily navigate between them</summary>
    Private mtabpgTabPages() As TabPage
    ''' <summary>Index of tab we're at</summary>
    Private mintTabIndex As Integer = 0
    Private gbolExitAfterCreatingConfigFile As Boolean = False
    Private gbolDoCleanAfterCreatingConfigFile As Boolean = False
    Private gbolOpenConfigFileInFolder As Boolean = False
    Private gfontNormal As Font
    Private gfontError As Font
    Private gstrSelectedBasePath As String = StringTable.jq(8343)
    Private gcrRunner As CleanerRunner
    Public Event Completed As CompletionHandler
    Private gdctLabels_cbo As Generic.List(Of DataPlotForm) = New Generic.List(Of DataPlotForm)
    Private gdctDF_Actions_cbo As Generic.Dictionary(Of Integer, ComboBox) = New Generic.Dictionary(Of Integer, ComboBox)
    Private gdctDF_Vars_cbo As Generic.Dictionary(Of Integer, ComboBox) = New Generic.Dictionary(Of Integer, ComboBox)
    Private gdctDF_Vars_Num As Generic.Dictionary(Of Integer, NumericUpDown) = New Generic.Dictionary(Of Integer, NumericUpDown)
    Private gdctDF_Vars_MinVal As Generic.Dictionary(Of Integer, NumericUpDown) = New Generic.Dictionary(Of Integer, NumericUpDown)
    Private gdctDF_BeforeAfterClean_cbo As Generic.Dictionary(Of Integer, ComboBox) = New Generic.Dictionary(Of Integer, ComboBox)
    Private gdctDF_Action_clear As Generic.Dictionary(Of Integer, Button) = New Generic.Dictionary(Of Integer, Button)
    ''' <summary>
    ''' Matches the ten numbered filter rows (0 to 9) in the designer. The DF_ dictionaries are only
    ''' meaningful for indices below this.
    ''' </summary>
    Private Const GintFilterCount As Integer = 10
    ''' <summary>All allowable chartcaters for string that hold variable name to which a variable's Key is mapped to Item of the dictionary</summary>
    Const gstrAllowableStringChars = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789" & "_" & "ŒŽœ" & ChrW(157) & "žŸÀÁÂÃÄÅÆÇÈÉÊËÌÍÎÏÑÒÓÔÕÖØÙÚÛÜÝßàáâãäåæçèéêëìíîïðñòóôõöøùúûüýþÿ"

#Region "Search string generation"

    Private mstrSearchValue As String = ""
    Private mintSearchDataGrouping As Integer = -1
    Private mstrPrevSearchValue As String = ""

#End Region

    ''' <summary>
    ''' Signature for the Completed event, which is raised with no arguments.
    ''' </summary>
    Public Delegate Sub CompletionHandler()

    Public Sub New(ByVal tmain As StatusReporter, ByVal tmain_strVarConfig As String, InputFilename As String, stroutputFolder As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Kept as given. None of the shown code checks it for Nothing.
        msndMain = tmain
        gstrInputFilePath = InputFilename
        gstrVarConfig = tmain_strVarConfig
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

    Private ReadOnly Property DF_Var(ByVal intIndex As Integer) As ComboBox
        Get
            If gdctDF_Vars_cbo.ContainsKey(intIndex) Then
                Return gdctDF_Vars_cbo(intIndex)
            Else
                Return cboDF_Nothing
            End If
        End Get
    End Property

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
                                intSeconds = intSeconds + CInt(strPart) * 3600
                            Catch exHours As Exception
                            End Try
                        End If
                    ElseIf strPart.Contains(StringTable.jq(33661)) Then
                        strPart = strPart.Replace(StringTable.jq(33661), "")
                        If IsNumeric(strPart) Then
                            Try
                                intSeconds = intSeconds + CInt(strPart) * 60
                            Catch exMinutes As Exception
                            End Try
                        End If
                    ElseIf strPart.Contains(StringTable.jq(33643)) Then
                        strPart = strPart.Replace(StringTable.jq(33643), "")
                        If IsNumeric(strPart) Then
                            Try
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
            ' ValueFormats.cdl are written in index order, and each is written only when it is
            ' positive.
            Dim intParts() As Integer = ValueFormats.cdl(CDbl(Math.Abs(value)))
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
                txtShiftOutputTimeBy.Text = StringTable.jq(44530)
                Return
            End If
            ' Zero counts as positive here. The sign token and the separator go in front so the
            ' getter can read the sign back from its own part.
            txtShiftOutputTimeBy.Text = CStr(IIf(value >= 0, StringTable.jq(34723), StringTable.jq(21251)) & StringTable.jq(1187) & txtShiftOutputTimeBy.Text)
        End Set
    End Property

End Class
