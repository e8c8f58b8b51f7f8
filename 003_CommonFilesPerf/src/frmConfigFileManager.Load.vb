Imports CommonFilesPerf.PerformanceObjects

' Members that frmConfigFileManager.LoadConfigFile (loading a configuration file into the form) uses and that no
' piece holds: the sections it reads, the names of the known-variable rows and grid columns, the
' grids' tables and the helpers that fill them. Each one is written from the name its caller uses.
Partial Public Class frmConfigFileManager

#Region "Sections read from a configuration file"
    Private p_bReadFieldSeparator As Boolean = True
    Private p_bReadDateTime As Boolean = True
    Private p_bReadGPSLatLon As Boolean = True
    Private p_bReadCalibrationVars As Boolean = True
    Private p_bReadNormalVariables As Boolean = True
    Private p_bReadCalculatedVariables As Boolean = True
    Private p_bReadManualEntryVariables As Boolean = True
    Private p_bRead_O_CreateRawVariables As Boolean = True
    Private p_bReadBoatDayConfigThisHardware As Boolean = True
    Private p_bReadTestPhaseSubjectList As Boolean = True
    Private p_bReadTechnicalProblemTypeList As Boolean = True
    Private p_bCreateCalculationsTab As Boolean = True
    Private p_bOneConfigPerFile As Boolean = False
    ''' <summary>
    ''' The form has no controls for configuration-file prefixes or spreadsheet template names, so
    ''' these two sections are not read.
    ''' </summary>
    Private p_bRead_ConfigFilePrefixes As Boolean = False
    Private p_bReadSpreadsheetFileNames As Boolean = False

    Private ReadOnly Property HasDataFiltering As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Calibration variables are kept in the variables read, so a file saves back with them.
    ''' </summary>
    Private Function IncludeCalibrationVariables() As Boolean
        Return True
    End Function
#End Region

#Region "Known variables"
    Private Const KNOWN_PERF_VARS_KV_RUDDER As String = "RUDDER"
    Private Const KNOWN_PERF_VARS_KV_HEEL As String = "HEEL"
    Private Const KNOWN_PERF_VARS_KV_AWA As String = "AWA"
    Private Const KNOWN_PERF_VARS_KV_TRIM As String = "TRIM"
    Private Const KNOWN_PERF_VARS_KV_MAGVAR As String = "MagVar"
    Private Const KNOWN_PERF_VARS_KV_VMG As String = "VMG"
    Private Const KNOWN_PERF_VARS_KV_VMC As String = "VMC"
    ' Variables without a row of their own (TWS and TWD have rows, so their log names load back).
    Private Const KNOWN_PERF_VARS_KV_TRUEWIND_SPD As String = "TrueWindSpeed"
    Private Const KNOWN_PERF_VARS_KV_TRUEWIND_TRUEDIR As String = "TrueWindDirection"
    Private Const KNOWN_PERF_VARS_KV_BOATDAY_MVTL As String = "MVTL"
    Private Const KNOWN_PERF_VARS_KV_BOATDAY_SVTL As String = "SVTL"
    Private Const KNOWN_PERF_VARS_KV_BOATDAY_SPIN As String = "SPIN"
    ' Compared with lower-cased names.
    Private Const KNOWN_PERF_VARS_KV_GENERIC_ADDITIONAL_VARIABLE As String = "additional"
    Private Const KNOWN_PERF_VARS_KV_GENERIC_COMMENTS As String = "comments"

    Private Const KNOWN_BOATCONFIGS_CONFIG_VALUE_THISHARDWARE As String = "ThisHardware"
    Private Const KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_MVTL As String = "MVTL"
    Private Const KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_SVTL As String = "SVTL"
    Private Const KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_SPIN As String = "SPIN"
    Private Const KNOWN_BOATCONFIGS_KV_CURRENT_CONFIG_HYDRO As String = "HYDRO"
    Private Const KNOWN_BOATCONFIGS_KV_OTHER As String = "Other"

    ' Texts of a known variable's calculation-options combo.
    Private Const KV_ReadLogFile As String = "Read in log"
    Private Const KV_ReadLogFile_Keep As String = "Read in log (keep)"
    Private Const KV_CalculationFormula As String = "Formula"
    Private Const KV_CalculationFromPolar As String = "From polar"

    ' The known variables the form's load and save walk: PerfConstants.KNOWN_PERF_VARS, which
    ' other users keep as it is, and the rows of the known-variables tab it does not list. Inside
    ' the form an unqualified KNOWN_PERF_VARS names this list.
    Private ReadOnly KNOWN_PERF_VARS() As String = PerfConstants.KNOWN_PERF_VARS.Concat({"TWD", "HEEL", "BSPpol", "Orig_TWA", "Orig_TWS", "RUDDER",
        "FORESTAY", "TRIM", "CUR_DIR", "CUR_RATE", "CSE", "AWS", "AWA", "BSP_trg", "TWA_trg", "VMG_trg", "MagVar", "MHU_OFF"}).ToArray

    ' A known variable with no row in the form gets cboNothing.
    Private Function KnownVarControl(ByVal sName As String) As ComboBox
        Dim found() As Control = Me.Controls.Find(sName, True)
        If found.Length > 0 AndAlso TypeOf found(0) Is ComboBox Then Return DirectCast(found(0), ComboBox)
        Return cboNothing
    End Function

    ''' <summary>
    ''' The label-in-log combo of a known variable's row (cboNameInLogFile_[name]).
    ''' </summary>
    Private ReadOnly Property cboKV_NameInLogFile(ByVal sKnownVar As String) As ComboBox
        Get
            Return KnownVarControl("cboNameInLogFile_" & sKnownVar)
        End Get
    End Property

    ''' <summary>
    ''' The calculation-options combo of a known variable's row (cboOptions_[name]).
    ''' </summary>
    Private ReadOnly Property cboKV_Options(ByVal sKnownVar As String) As ComboBox
        Get
            Return KnownVarControl("cboOptions_" & sKnownVar)
        End Get
    End Property

    Private m_dcTrueMagCombos As Dictionary(Of String, ComboBox)

    ''' <summary>
    ''' The true/magnetic combos of the known variables that have one (cboTrueMag_[name]).
    ''' </summary>
    Private ReadOnly Property p_ComboBox_Calculation_Mag_or_True_AWA As Dictionary(Of String, ComboBox)
        Get
            If m_dcTrueMagCombos Is Nothing Then
                m_dcTrueMagCombos = New Dictionary(Of String, ComboBox)
                For Each sName As String In KNOWN_PERF_VARS
                    Dim cbo As ComboBox = KnownVarControl("cboTrueMag_" & sName)
                    If cbo IsNot cboNothing Then m_dcTrueMagCombos(sName) = cbo
                Next
            End If
            Return m_dcTrueMagCombos
        End Get
    End Property
#End Region

#Region "Variable grids"
    Private Const KV_Name As String = "Name"
    Private Const KV_CalcVar_Name As String = "Name"
    Private Const KV_LabelInLog As String = "LabelInLog"
    Private Const KV_VariableType As String = "VariableType"
    Private Const KV_CalculationType As String = "CalculationType"
    Private Const KV_Formula As String = "Formula"
    Private Const KV_DefaultValue As String = "DefaultValue"
    Private Const KV_DefaultValueBackup As String = "DefaultValueBackup"
    Private Const KV_Decimals As String = "Decimals"
    Private Const KV_CalculationOrder As String = "CalculationOrder"
    Private Const KV_Units As String = "Units"
    Private Const KV_Comments As String = "Comments"
    ''' <summary>
    ''' Marks the default entry in a list variable's choices.
    ''' </summary>
    Private Const KV_DefaultGrid_Notation As String = "*"

    Private m_OtherVars_configData As DataTable
    Private m_CalcVars_configData As DataTable
    Private m_ManualEntryVars_configData As DataTable
    Private m_DataFilters() As clDataFilter
    ' The variables read, so that a known variable saves back with what its row does not show.
    Private m_dcLoadedPerfVars As Dictionary(Of String, clPerfVariable)
    ' Set by each reset of the form: File > Open tells by it that the file was loaded.
    Private m_bConfigFileDataReset As Boolean

    Private Shared Function NewVarTable(ParamArray columns() As String) As DataTable
        Dim dt As New DataTable
        For Each c As String In columns
            dt.Columns.Add(c)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Empties the grids (creating and binding their tables the first time), the filters, the log
    ''' names and the known variables' options, sign options and true/magnetic choices, so that a file
    ''' loaded next shows only what it holds.
    ''' </summary>
    Private Sub ResetConfigFileDataStructure_Default_Values()
        If m_OtherVars_configData Is Nothing Then
            m_OtherVars_configData = NewVarTable(KV_Name, KV_LabelInLog, KV_VariableType, KV_Units, KV_Decimals, KV_Comments)
            m_CalcVars_configData = NewVarTable(KV_CalcVar_Name, KV_CalculationType, KV_Formula, KV_CalculationOrder, KV_VariableType, KV_Units, KV_Decimals, KV_Comments)
            m_ManualEntryVars_configData = NewVarTable(KV_Name, KV_VariableType, KV_DefaultValue, KV_DefaultValueBackup, KV_Decimals, KV_CalculationOrder, KV_Units, KV_Comments)
            dgOtherVars.DataSource = m_OtherVars_configData
            dgCalcVars.DataSource = m_CalcVars_configData
            dgManualEntryVars.DataSource = m_ManualEntryVars_configData
        Else
            m_OtherVars_configData.Rows.Clear()
            m_CalcVars_configData.Rows.Clear()
            m_ManualEntryVars_configData.Rows.Clear()
        End If
        m_DataFilters = Nothing
        m_bConfigFileDataReset = True
        For Each cbo As ComboBox In {cboNameInLogFile_DATETIME, cboNameInLogFile_DATE, cboNameInLogFile_TIME, cboNameInLogFile_GPSPOS, cboNameInLogFile_GPSLAT, cboNameInLogFile_GPSLON}
            cbo.Text = ""
        Next
        For Each sName As String In KNOWN_PERF_VARS
            cboKV_NameInLogFile(sName).Text = ""
            cboKV_Options(sName).Text = ""
            For Each chk As Control In Controls.Find("chkKV_" & sName & "_InvertSign", True).Concat(Controls.Find("chkKV_" & sName & "_SignTack", True))
                DirectCast(chk, CheckBox).Checked = False
            Next
            If p_ComboBox_Calculation_Mag_or_True_AWA.ContainsKey(sName) Then p_ComboBox_Calculation_Mag_or_True_AWA(sName).SelectedIndex = -1
        Next
    End Sub

    ''' <summary>
    ''' Fills the other-variables grid with the variables read in the log that no known-variable
    ''' row shows.
    ''' </summary>
    Private Sub OtherVars_PopulateFromScratch(ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByVal bKeepRows As Boolean)
        If Not bKeepRows Then m_OtherVars_configData.Rows.Clear()
        m_dcLoadedPerfVars = dcPerfVars
        For Each pv As clPerfVariable In dcPerfVars.Values
            If pv.CalculationType <> CalculatedPerfVarType.ReadInLog Then Continue For
            ' A row takes its exact name only (a variable Heel stays here beside the HEEL row).
            If KNOWN_PERF_VARS.Contains(pv.Name) AndAlso cboKV_NameInLogFile(pv.Name) IsNot cboNothing Then Continue For
            Dim row As DataRow = m_OtherVars_configData.NewRow
            row(KV_Name) = pv.Name
            row(KV_LabelInLog) = pv.LabelInLog
            row(KV_VariableType) = pv.VariableType.ToString
            row(KV_Units) = pv.Units
            row(KV_Decimals) = pv.Decimals
            row(KV_Comments) = pv.Comments
            m_OtherVars_configData.Rows.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' Sets the unit clicked in the units menu on the selected rows of the other-variables grid.
    ''' </summary>
    Private Sub CopyVarDefToGrid_Click_Units_Context(ByVal sender As Object, ByVal e As EventArgs)
        Dim sUnit As String = DirectCast(sender, ToolStripMenuItem).Text
        For Each r As DataGridViewRow In dgOtherVars.SelectedRows
            r.Cells(KV_Units).Value = sUnit
        Next
    End Sub

    Private Sub AddCalculatedVariableInDataGridView(ByVal pv As clPerfVariable, ByRef errMsg As String)
        For Each r As DataRow In m_CalcVars_configData.Rows
            If r(KV_CalcVar_Name) = pv.Name Then
                errMsg &= "  (erreur de logiciel) variable calculée '" & pv.Name & "' déjà définie."
                Exit Sub
            End If
        Next
        Dim row As DataRow = m_CalcVars_configData.NewRow
        row(KV_CalcVar_Name) = pv.Name
        row(KV_CalculationType) = pv.CalculationType.ToString
        row(KV_Formula) = pv.CalculationFormula
        row(KV_CalculationOrder) = pv.CalculationOrder
        row(KV_VariableType) = pv.VariableType.ToString
        row(KV_Units) = pv.Units
        row(KV_Decimals) = pv.Decimals
        row(KV_Comments) = pv.Comments
        m_CalcVars_configData.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Offers the names of all variables in the grids to the data-filter variable combos.
    ''' </summary>
    Private Sub RefreshCalculatedVariablesComboAndCheckList()
        Dim names As New List(Of String)
        For Each dt As DataTable In {m_OtherVars_configData, m_CalcVars_configData, m_ManualEntryVars_configData}
            For Each r As DataRow In dt.Rows
                names.Add(r(KV_Name).ToString)
            Next
        Next
        names.Sort()
        For Each cbo As ComboBox In DataFilterVarCombos
            Dim sText As String = cbo.Text
            cbo.Items.Clear()
            cbo.Items.AddRange(names.ToArray)
            cbo.Text = sText
        Next
    End Sub
#End Region

#Region "Other sections"
    Private ReadOnly Property DataFilterVarCombos As ComboBox()
        Get
            Return {cboDF_var_0, cboDF_var_1, cboDF_var_2, cboDF_var_3, cboDF_var_4, cboDF_var_5, cboDF_var_6, cboDF_var_7, cboDF_var_8, cboDF_var_9}
        End Get
    End Property

    ''' <summary>
    ''' Shows the data filters read (one row of variable, minimum and maximum each) and keeps them.
    ''' </summary>
    Private Sub FiltersTabPage_Populate(ByVal dataFilters() As clDataFilter)
        m_DataFilters = dataFilters
        Dim mins() As NumericUpDown = {numDF_Min_0, numDF_Min_1, numDF_Min_2, numDF_Min_3, numDF_Min_4, numDF_Min_5, numDF_Min_6, numDF_Min_7, numDF_Min_8, numDF_Min_9}
        Dim maxs() As NumericUpDown = {numDF_Max_0, numDF_Max_1, numDF_Max_2, numDF_Max_3, numDF_Max_4, numDF_Max_5, numDF_Max_6, numDF_Max_7, numDF_Max_8, numDF_Max_9}
        For i As Integer = 0 To 9
            If dataFilters IsNot Nothing AndAlso i < dataFilters.Length Then
                DataFilterVarCombos(i).Text = dataFilters(i).VariableName
                Try
                    mins(i).Value = CDec(dataFilters(i).Min)
                    maxs(i).Value = CDec(dataFilters(i).Max)
                Catch ex As Exception
                End Try
            Else
                DataFilterVarCombos(i).Text = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' The run options the form shows: the TWA bins and the up- and downwind target tolerances.
    ''' </summary>
    Private Sub PopulateFormWithConfigFileOptions(ByVal cfgFilePath As String, ByRef errMsg As String)
        Dim cfg As New clConfigFile
        Dim twaBins() As Double = cfg.ReadTWABinFromConfigFile(cfgFilePath, ParameterName.WIND_BIN, "")
        txtTWABin.Text = If(twaBins Is Nothing, "", String.Join(DELIMITER_COMMA, twaBins))
        Try
            numO_UpwindTWATolerance.Value = CDec(cfg.ReadUpwindTargetTolerance(cfgFilePath, ""))
            numO_DownwindTWATolerance.Value = CDec(cfg.ReadDownwindTargetTolerance(cfgFilePath, ""))
        Catch ex As Exception
            errMsg &= ex.Message
        End Try
    End Sub

    Private Sub PopulateFormWithConfigFilePrefixes(ByVal cfgFilePath As String, ByRef errMsg As String)
        ' Not read: see p_bRead_ConfigFilePrefixes.
    End Sub

    Private Sub PopulateSpreadsheetFileNamesInForm(ByVal cfgFilePath As String, ByRef errMsg As String)
        ' Not read: see p_bReadSpreadsheetFileNames.
    End Sub

    ''' <summary>
    ''' Shows each boat-day property (label) with its values (list), at most eight.
    ''' </summary>
    Private Sub PopulateBoatConfigInForm(ByVal dcBoatDayConfig As Dictionary(Of String, String()))
        Dim lbls() As Label = {lblBoatDayConfigProp0, lblBoatDayConfigProp1, lblBoatDayConfigProp2, lblBoatDayConfigProp3, lblBoatDayConfigProp4, lblBoatDayConfigProp5, lblBoatDayConfigProp6, lblBoatDayConfigProp7}
        Dim lsbs() As ListBox = {lsbBoatDayConfigProp0, lsbBoatDayConfigProp1, lsbBoatDayConfigProp2, lsbBoatDayConfigProp3, lsbBoatDayConfigProp4, lsbBoatDayConfigProp5, lsbBoatDayConfigProp6, lsbBoatDayConfigProp7}
        Dim keys As New List(Of String)
        If dcBoatDayConfig IsNot Nothing Then keys.AddRange(dcBoatDayConfig.Keys)
        For i As Integer = 0 To 7
            lsbs(i).Items.Clear()
            If i < keys.Count Then
                lbls(i).Text = keys(i)
                lsbs(i).Items.AddRange(dcBoatDayConfig(keys(i)))
            Else
                lbls(i).Text = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the first tab holding a control with an error shown; False when there is one.
    ''' </summary>
    Private Function GoToFirstTabWithError(ByRef ctl As TabPage, ByRef errMsg As String) As Boolean
        For Each tp As TabPage In tbcTabControl.TabPages
            Dim sErr As String = FirstError(tp)
            If sErr <> "" Then
                ctl = tp
                errMsg = sErr
                Return False
            End If
        Next
        Return True
    End Function

    Private Function FirstError(ByVal parent As Control) As String
        For Each c As Control In parent.Controls.Cast(Of Control).ToArray
            Dim sErr As String = epDataFilter.GetError(c)
            If sErr = "" Then sErr = FirstError(c)
            If sErr <> "" Then Return sErr
        Next
        Return ""
    End Function
#End Region

End Class
