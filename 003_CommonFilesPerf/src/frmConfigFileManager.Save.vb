Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

' Members that frmConfigFileManager.SaveConfigFile (saving the form to a configuration file) and .SailsBoatDayAndBins (sails,
' boat-day properties, bins, data filters) use and that no piece in the build holds. Each one is
' written from the name its caller uses; the Get* builders turn what the form shows (see
' frmConfigFileManager.Load.vb) back into settings.
Partial Public Class frmConfigFileManager

#Region "Sections written on save"
    ' SaveConfigFile writes the sections whose flag is set: those the form shows. No piece in the
    ' build shows the VSpars stripes, so they are left as they are in the file.
    Private m_bLoaded_DataSettings As Boolean = True
    Private m_bLoaded_Options As Boolean = True
    Private m_bLoaded_DateTime As Boolean = True
    Private m_bLoaded_Full As Boolean = True
    Private m_bLoaded_AllCalcVars As Boolean = True
    Private m_bLoaded_CalcVars As Boolean = True
    Private m_bLoadedCalcVars_KnownVariables As Boolean = True
    Private m_bLoadedCalcVars_LogVars As Boolean = True
    Private m_bLoadedCalcVars_OtherDerivedVars As Boolean = True
    Private m_bLoadedCalcVars_ManEntryVars As Boolean = True
    Private m_bLoaded_SailInventory As Boolean = True
    Private m_bLoaded_Bins As Boolean = True
    Private m_bLoaded_ManualPerfVarValue As Boolean = True
    Private m_bLoaded_TechnicalProblemTypes As Boolean = True
    Private m_bLoadedBoatConfig As Boolean = True
    Private m_bLoaded_VSpars As Boolean = False
    Private bSail_HasBeenLoaded As Boolean
    Private m_bConfigFileHasBeenSaved As Boolean
    Private m_bFormHasBeenLoaded As Boolean

    ''' <summary>
    ''' The state-flag column every boat-day configuration lists (dcBoatDayDefinitions).
    ''' </summary>
    Private Const KNOWN_PERF_VARS_LABEL As String = "StateFlags"
    Private Const CALCULATED_PERFVAR_FORMULA As String = "Formula"
    Private Const DELIMITER_COMMA As String = ","
    Private Const DELIMITER_VERTICAL_BAR As String = "|"
    ' A boat-day property's first value is the empty one clData adds.
    Private Const COMBOBOX_DefaultText As String = ""
    Private Const COMBOBOX_Default_Options_GPS As String = "Default"
    Private Const ILLEGAL_CHARACTERS_Standard As String = PerfConstants.SAILNAME_VALID_CHARS
    Private Const ILLEGAL_CHARACTERS_ComboBoxInXML As String = PerfConstants.BOATNAME_VALID_CHARS
    Private Const FILETREETEXT_XML_FILES As String = "XML files (*.xml)|*.xml"
    Private Const ColName_SailID As String = "Sail"
    Private Const ColName_SailType As String = "Type"
    Private Const ColName_SailWeight As String = "Weight"

    ''' <summary>
    ''' Where the bins of another configuration file are read from (the file's root).
    ''' </summary>
    Private NotInheritable Class ParameterName
        Public Const WIND_BIN As String = ""
    End Class

    Private ReadOnly Property FieldSeparator As String
        Get
            If rdbFieldSeparatorComma.Checked Then Return ","
            If rdbFieldSeparatorSemiColumn.Checked Then Return ";"
            Return vbTab
        End Get
    End Property
#End Region

    ''' <summary>
    ''' File > Save and Save As (which asks for the file). A form showing an error is saved only when
    ''' the user says so.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSave.Click, mnuSaveAs.Click
        Dim errorTab As TabPage = Nothing
        Dim errorMessage As String = ""
        If Not GoToFirstTabWithError(errorTab, errorMessage) Then
            tbcTabControl.SelectedTab = errorTab
            If MsgBox(errorMessage & vbNewLine & "Save anyway?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No Then Exit Sub
        End If
        SaveConfigFile(sender Is mnuSaveAs)
    End Sub

#Region "Form to settings"
    Private Sub GetDateTimeConfig(ByVal pvs As clPerfVarSettings)
        pvs.bDateTimeInSameField = rdbDateTime.Checked
        pvs.bAmericanDate = chkAmericanDate.Checked
        pvs.bDateTimeExpedition = chkDateTimeExpedition.Checked
        pvs.bDateTimeBravo = chkDateTimeBravo.Checked
        pvs.pvDateTime.LabelInLog = cboNameInLogFile_DATETIME.Text
        pvs.pvDate.LabelInLog = cboNameInLogFile_DATE.Text
        pvs.pvTime.LabelInLog = cboNameInLogFile_TIME.Text
    End Sub

    ''' <summary>
    ''' The GPS options: one position column or latitude and longitude columns, and their format.
    ''' </summary>
    Private Sub GetOptionsConfiguration(ByVal pvs As clPerfVarSettings)
        pvs.bGPSLatLonInSameField = rdbGPS.Checked
        pvs.pvGPSPos.LabelInLog = cboNameInLogFile_GPSPOS.Text
        pvs.pvGPSLat.LabelInLog = cboNameInLogFile_GPSLAT.Text
        pvs.pvGPSLon.LabelInLog = cboNameInLogFile_GPSLON.Text
        For Each pv As clPerfVariable In {pvs.pvGPSPos, pvs.pvGPSLat, pvs.pvGPSLon}
            pv.GPSFormat = cboOptions_GPS.Text
        Next
    End Sub

    ''' <summary>
    ''' The known variables whose row shows a label in the log or a calculation option.
    ''' </summary>
    Private Sub GetKnownVars(ByVal pvs As clPerfVarSettings)
        For Each sName As String In KNOWN_PERF_VARS
            Dim cboLabel As ComboBox = cboKV_NameInLogFile(sName)
            ' Read in log, which the loader sets on a named row, is no option of its own without a name.
            If cboLabel Is cboNothing OrElse (cboLabel.Text = "" AndAlso {"", KV_ReadLogFile}.Contains(cboKV_Options(sName).Text)) Then Continue For
            Dim pv As New clPerfVariable With {.VariableType = PerfVarTypeEnum.Scalar}
            If m_dcLoadedPerfVars IsNot Nothing AndAlso m_dcLoadedPerfVars.ContainsKey(sName) Then pv = m_dcLoadedPerfVars(sName)
            pv.Name = sName
            pv.LabelInLog = cboLabel.Text
            Select Case cboKV_Options(sName).Text
                Case KV_CalculationFormula
                    pv.CalculationType = CalculatedPerfVarType.Formula
                Case KV_CalculationFromPolar
                    pv.CalculationType = CalculatedPerfVarType.FromPolar
                Case Else
                    pv.CalculationType = CalculatedPerfVarType.ReadInLog
            End Select
            If p_ComboBox_Calculation_Mag_or_True_AWA.ContainsKey(sName) Then
                pv.IsMagnetic = (p_ComboBox_Calculation_Mag_or_True_AWA(sName).SelectedIndex = 1)
            End If
            ' The sign options of the rows that have them (chkKV_[name]_InvertSign, _SignTack).
            Dim chk() As Control = Controls.Find("chkKV_" & sName & "_InvertSign", True)
            If chk.Length > 0 Then pv.InvertSign = DirectCast(chk(0), CheckBox).Checked
            chk = Controls.Find("chkKV_" & sName & "_SignTack", True)
            If chk.Length > 0 Then pv.SignDependsOnTack = DirectCast(chk(0), CheckBox).Checked
            If Not pvs.dcPerfVars.ContainsKey(sName) Then pvs.dcPerfVars.Add(sName, pv)
        Next
        pvs.HasCountdown = chkKV_Countdown.Checked
        pvs.CountdownLabelsInLog = cboKV_CountdownLabel1.Text & If(cboKV_CountdownLabel2.Text = "", "", ";" & cboKV_CountdownLabel2.Text)
        pvs.CountdownFormatExp = chkKV_CountdownExpeditionFormat.Checked
    End Sub

    Private Shared Function CellText(ByVal row As DataRow, ByVal column As String) As String
        If IsDBNull(row(column)) Then Return ""
        Return row(column).ToString
    End Function

    Private Shared Function CellInteger(ByVal row As DataRow, ByVal column As String) As Integer
        Dim i As Integer
        Integer.TryParse(CellText(row, column), i)
        Return i
    End Function

    ' The columns the three grids share.
    Private Shared Sub AddFromGrid(ByVal pvs As clPerfVarSettings, ByVal pv As clPerfVariable, ByVal row As DataRow)
        pv.Name = CellText(row, KV_Name)
        [Enum].TryParse(CellText(row, KV_VariableType), pv.VariableType)
        pv.Units = CellText(row, KV_Units)
        pv.Decimals = CellInteger(row, KV_Decimals)
        pv.Comments = CellText(row, KV_Comments)
        If pv.Name <> "" AndAlso Not pvs.dcPerfVars.ContainsKey(pv.Name) Then pvs.dcPerfVars.Add(pv.Name, pv)
    End Sub

    ''' <summary>
    ''' The other variables read in the log (other-variables grid).
    ''' </summary>
    Private Sub GetLogVars(ByVal pvs As clPerfVarSettings)
        For Each row As DataRow In m_OtherVars_configData.Rows
            Dim pv As New clPerfVariable With {.CalculationType = CalculatedPerfVarType.ReadInLog, .LabelInLog = CellText(row, KV_LabelInLog)}
            AddFromGrid(pvs, pv, row)
        Next
    End Sub

    ''' <summary>
    ''' The calculated variables (calculated-variables grid).
    ''' </summary>
    Private Sub GetOtherDerivedVars(ByVal pvs As clPerfVarSettings)
        For Each row As DataRow In m_CalcVars_configData.Rows
            Dim pv As New clPerfVariable With {.CalculationFormula = CellText(row, KV_Formula), .CalculationOrder = CellInteger(row, KV_CalculationOrder)}
            [Enum].TryParse(CellText(row, KV_CalculationType), pv.CalculationType)
            AddFromGrid(pvs, pv, row)
        Next
    End Sub

    ''' <summary>
    ''' The manual-entry variables; a list variable's choices come back from the default-value
    ''' column, where KV_DefaultGrid_Notation marks the default.
    ''' </summary>
    Private Sub GetManualEntryVars(ByVal pvs As clPerfVarSettings)
        For Each row As DataRow In m_ManualEntryVars_configData.Rows
            Dim pv As New clPerfVariable With {.CalculationType = CalculatedPerfVarType.ManualEntry, .CalculationOrder = CellInteger(row, KV_CalculationOrder)}
            AddFromGrid(pvs, pv, row)
            pv.DefaultValue = CellText(row, KV_DefaultValueBackup)
            If pv.VariableType = PerfVarTypeEnum.FromList Then
                pv.CalculationFormula = CellText(row, KV_DefaultValue).Replace(KV_DefaultGrid_Notation, "")
            Else
                pv.DefaultValue = CellText(row, KV_DefaultValue)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Names of the known variables shown with a label and of the variables of the grids asked for.
    ''' Crossover and discretized variables are rows of the calculated grid; the date, time and
    ''' position columns are no variables of their own here.
    ''' </summary>
    Private Function GetKnownAndUnknownPerfVars(ByVal bDate As Boolean, ByVal bKnown As Boolean, ByVal bGPS As Boolean, ByVal bOther As Boolean,
                                                ByVal bCrossover As Boolean, ByVal bCalc As Boolean, ByVal bDiscrete As Boolean, ByVal bManualEntry As Boolean) As List(Of String)
        Dim pvs As New clPerfVarSettings
        If bKnown Then GetKnownVars(pvs)
        If bOther Then GetLogVars(pvs)
        If bCalc Then GetOtherDerivedVars(pvs)
        If bManualEntry Then GetManualEntryVars(pvs)
        Return pvs.dcPerfVars.Keys.ToList
    End Function

    ''' <summary>
    ''' What a test on a log reads from it: the date, time, position and variables read in the log.
    ''' </summary>
    Private ReadOnly Property PerfVarSettings_Minimal_GetPerfVarsNeedingLogMedians As clPerfVarSettings
        Get
            Dim pvs As New clPerfVarSettings With {.FieldSeparator = FieldSeparator, .DataFilter = DataFilterDirectory}
            GetDateTimeConfig(pvs)
            GetOptionsConfiguration(pvs)
            GetKnownVars(pvs)
            GetLogVars(pvs)
            Return pvs
        End Get
    End Property

    ''' <summary>
    ''' The TWA bins typed in, sorted, each once; sErr names an entry that is not a number.
    ''' </summary>
    Private Function GetWindAngleBins(ByRef sErr As String) As Double()
        Dim bins As New List(Of Double)
        For Each s As String In txtTWABin.Text.Split({DELIMITER_COMMA}, StringSplitOptions.RemoveEmptyEntries)
            Dim d As Double
            If Not Double.TryParse(s.Trim, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then
                sErr = "Invalid TWA bin: " & s
                Return Nothing
            End If
            If Not bins.Contains(d) Then bins.Add(d)
        Next
        bins.Sort()
        Return bins.ToArray
    End Function

    ''' <summary>
    ''' The filter rows whose variable is chosen.
    ''' </summary>
    Private ReadOnly Property DataFilterDirectory As clDataFilter()
        Get
            Dim filters As New List(Of clDataFilter)
            For i As Integer = 0 To 9
                If DataFilterVarCombos(i).Text <> "" Then
                    filters.Add(New clDataFilter With {.VariableName = DataFilterVarCombos(i).Text, .Min = CDbl(numDF_Min(i).Value), .Max = CDbl(numDF_Max(i).Value)})
                End If
            Next
            Return If(filters.Count = 0, Nothing, filters.ToArray)
        End Get
    End Property
#End Region

#Region "Sails"
    ''' <summary>
    ''' Shows the sail inventory of the file in the sails grid and keeps its sails-up colours.
    ''' </summary>
    Private Sub PopulateSailInventory(ByVal cfgFilePath As String)
        If mSailNames Is Nothing Then
            mSailNames = NewVarTable(ColName_SailID, ColName_SailType, ColName_SailWeight)
            dgSailInventory.DataSource = mSailNames
        End If
        mSailNames.Rows.Clear()
        Dim sErr As String = ""
        Dim oData As New clData(myErrorHandler)
        Dim sails As clSailList = oData.ReadSailInventoryFromXMLFile(cfgFilePath, False, m_AllSailTypes, sErr)
        If sails.AllSails IsNot Nothing Then
            For Each s As clSail In sails.AllSails
                mSailNames.Rows.Add(s.SailName, s.SailType.Name, s.Weight)
            Next
        End If
        If m_AllSailTypes Is Nothing Then m_AllSailTypes = PerfUtilities.GetSailTypes()
        m_SailColours = oData.ReadSailsUpToColour_FromXMLFile(cfgFilePath, sErr)
        If m_SailColours Is Nothing Then m_SailColours = New Dictionary(Of String, Color)
        bSail_HasBeenLoaded = True
    End Sub

    ''' <summary>
    ''' The sails of the grid; sErr names a row without a name.
    ''' </summary>
    Private Function GetSailInventory(ByRef sErr As String) As clSail()
        Dim sails As New List(Of clSail)
        For Each row As DataRow In mSailNames.Rows
            Dim sail As New clSail With {.SailName = CellText(row, ColName_SailID)}
            If sail.SailName = "" Then
                sErr = "A sail has no name."
                Return Nothing
            End If
            Dim sType As String = CellText(row, ColName_SailType)
            sail.SailType = If(m_AllSailTypes, {}).FirstOrDefault(Function(t) t.Name = sType)
            If sail.SailType Is Nothing Then sail.SailType = New clSailType With {.Name = sType}
            Double.TryParse(CellText(row, ColName_SailWeight), sail.Weight)
            sail.WeightWhenOnboard = sail.Weight
            sails.Add(sail)
        Next
        Return sails.ToArray
    End Function

    ''' <summary>
    ''' Names the first sail without a name or named twice, "" when there is none.
    ''' </summary>
    Private Function ValidateSailInventory() As String
        Dim names As New List(Of String)
        For Each row As DataRow In mSailNames.Rows
            Dim sName As String = CellText(row, ColName_SailID).ToLower
            If sName = "" Then Return "A sail has no name."
            If names.Contains(sName) Then Return "Sail '" & sName & "' is listed twice."
            names.Add(sName)
        Next
        Return ""
    End Function
    Private m_CrossoverElements As List(Of clCrossoverElement)
    ' The crossover chart file they were read from.
    Private m_sCrossoverChartFile As String = ""

    ''' <summary>
    ''' Asks for a crossover chart file and reads its elements; False on cancel or a read error.
    ''' </summary>
    Private Function LoadChartFile() As Boolean
        ofdOpenFile.InitialDirectory = txtConfigFileDir.Text
        ofdOpenFile.FileName = ""
        ofdOpenFile.Filter = FILETREETEXT_XML_FILES
        If ofdOpenFile.ShowDialog() = DialogResult.Cancel Then Return False
        Dim sErr As String = ""
        m_CrossoverElements = modCrossoverUtilities.ReadXOElementsFromXMLFile(ofdOpenFile.FileName, sErr)
        m_sCrossoverChartFile = ofdOpenFile.FileName
        If sErr <> "" Then myErrorHandler.Message(sErr, clErrorHandling.MessageTypeEnum.Warning)
        Return sErr = ""
    End Function

    ''' <summary>
    ''' Tells on each sail's row (its tooltip) whether the crossover chart holds the sail.
    ''' </summary>
    Private Sub RefreshCrossoverChart()
        Dim sails() As clSail = GetSailInventory("")
        For i As Integer = 0 To If(sails, {}).Length - 1
            Dim sErr As String = ""
            dgSailInventory.Rows(i).Tag = sails(i).SailName & DELIMITER_VERTICAL_BAR &
                If(sails(i).SailIsInCrossover(m_CrossoverElements, False, sErr), "In the crossover chart", "Not in the crossover chart")
        Next
    End Sub
#End Region

#Region "Checks and other sections"
    ' The controls of each filter row, by row, once SetupDataFiltering_GroupBoxes has run.
    Private dic_DataFilter_ComboBoxes_DataCol As New Dictionary(Of Integer, ComboBox)
    Private dic_DataFilter_ComboBoxes_MaxOrMin As New Dictionary(Of Integer, ComboBox)
    Private dic_DataFilter_NumericUpDown_Min As New Dictionary(Of Integer, NumericUpDown)
    Private dic_DataFilter_NumericUpDown_Max As New Dictionary(Of Integer, NumericUpDown)

    ''' <summary>
    ''' Names the date/time or position column left empty, "" when both are set.
    ''' </summary>
    Private Function ValidateValues() As String
        If rdbDateTime.Checked AndAlso cboNameInLogFile_DATETIME.Text = "" Then Return "The date-time column is not set."
        If rdbDateAndTime.Checked AndAlso (cboNameInLogFile_DATE.Text = "" OrElse cboNameInLogFile_TIME.Text = "") Then Return "The date or time column is not set."
        If rdbGPS.Checked AndAlso cboNameInLogFile_GPSPOS.Text = "" Then Return "The position column is not set."
        If rdbLatLon.Checked AndAlso (cboNameInLogFile_GPSLAT.Text = "" OrElse cboNameInLogFile_GPSLON.Text = "") Then Return "The latitude or longitude column is not set."
        Return ""
    End Function

    ''' <summary>
    ''' Checks the TWA bins typed in; the message is shown on the box.
    ''' </summary>
    Private Function ValidateOptions() As String
        Dim sErr As String = ""
        GetWindAngleBins(sErr)
        epDataFilter.SetError(txtTWABin, sErr)
        Return sErr
    End Function

    ''' <summary>
    ''' Marks the filter rows whose variable is not among the variables of the form.
    ''' </summary>
    Private Function DF_IdentifyAvailData() As String
        Dim available As List(Of String) = GetKnownAndUnknownPerfVars(False, True, False, True, False, True, False, True)
        Dim sMsg As String = ""
        For i As Integer = 0 To 9
            Dim sName As String = cboDF_ColName(i).Text
            If sName <> "" AndAlso Not available.Contains(sName) Then
                sMsg = "Variable '" & sName & "' is not defined."
                epDataFilter.SetError(cboDF_ColName(i), sMsg)
            End If
        Next
        Return sMsg
    End Function

    ''' <summary>
    ''' The value entry of a filter row as the score-field version of the filters names it.
    ''' </summary>
    Private ReadOnly Property cboDF_Value(ByVal index As Integer) As NumericUpDown
        Get
            Return numDF_Max(index)
        End Get
    End Property

    Private ReadOnly Property HasVSparsStripes As Boolean
        Get
            For i As Integer = 1 To mVSparsStripeCount
                If chkVS_MnStripe(i).Checked OrElse chkVS_JbStripe(i).Checked OrElse chkVS_SpStripe(i).Checked Then Return True
            Next
            Return False
        End Get
    End Property

    ' Stripes 1 to 6 of each sail.
    Private ReadOnly Property chkVS_MnStripe(ByVal n As Integer) As CheckBox
        Get
            Return {chkVS_MnStripe1, chkVS_MnStripe2, chkVS_MnStripe3, chkVS_MnStripe4, chkVS_MnStripe5, chkVS_MnStripe6}(n - 1)
        End Get
    End Property
    Private ReadOnly Property chkVS_JbStripe(ByVal n As Integer) As CheckBox
        Get
            Return {chkVS_JbStripe1, chkVS_JbStripe2, chkVS_JbStripe3, chkVS_JbStripe4, chkVS_JbStripe5, chkVS_JbStripe6}(n - 1)
        End Get
    End Property
    Private ReadOnly Property chkVS_SpStripe(ByVal n As Integer) As CheckBox
        Get
            Return {chkVS_SpStripe1, chkVS_SpStripe2, chkVS_SpStripe3, chkVS_SpStripe4, chkVS_SpStripe5, chkVS_SpStripe6}(n - 1)
        End Get
    End Property
    Private ReadOnly Property numVS_MnStripe(ByVal n As Integer) As NumericUpDown
        Get
            Return {numVS_MnStripe1, numVS_MnStripe2, numVS_MnStripe3, numVS_MnStripe4, numVS_MnStripe5, numVS_MnStripe6}(n - 1)
        End Get
    End Property
    Private ReadOnly Property numVS_JbStripe(ByVal n As Integer) As NumericUpDown
        Get
            Return {numVS_JbStripe1, numVS_JbStripe2, numVS_JbStripe3, numVS_JbStripe4, numVS_JbStripe5, numVS_JbStripe6}(n - 1)
        End Get
    End Property
    Private ReadOnly Property numVS_SpStripe(ByVal n As Integer) As NumericUpDown
        Get
            Return {numVS_SpStripe1, numVS_SpStripe2, numVS_SpStripe3, numVS_SpStripe4, numVS_SpStripe5, numVS_SpStripe6}(n - 1)
        End Get
    End Property

    ''' <summary>
    ''' No piece holds a table of test cases; after a test on a log the other-variables grid is
    ''' redrawn.
    ''' </summary>
    Private Sub PopulateCaseTable()
        dgOtherVars.Refresh()
    End Sub
#End Region

End Class
