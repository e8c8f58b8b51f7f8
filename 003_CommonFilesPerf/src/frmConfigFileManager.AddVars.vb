' Builds performance-variable settings from the config file manager form's grids, check boxes and
' combo boxes. AddOtherVars calls AddManuallyEnteredVars, which creates a new clPerfVarSettings
' and runs each section adder whose mb_ flag is set, in a fixed order, with the manual-entry rows
' added last. AddOtherVars can then add _FLEET copies of several direction variables.
' UpdatePVWindTrueMagFlag rewrites one variable's calculation type, formula, order and sign or
' magnetic flags, chosen by the variable's name and by whether its option combo reads "clean
' file". AddTWABinDef, AddSailInventory and GetOtherVars read the TWA bin text box, the sail
' inventory grid and the other-variables grid, and report row problems through a ByRef string or
' the error handler.
Option Explicit On
Option Infer On


Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each mb_ flag switches one section of AddManuallyEnteredVars on or off; mb_AddKeyVars is
    ''' also checked again inside AddKeyVars.
    ''' </summary>
    Dim mb_AddFieldSeparator As Boolean
    Dim mb_AddWindTrueMagFlags As Boolean
    Dim mb_AddCorrections As Boolean
    Dim mb_AddExpeditionVars As Boolean
    Dim mb_AddBraveVars As Boolean
    Dim mb_AddOtherVars As Boolean
    Dim mb_AddKeyVars As Boolean
    ''' <summary>
    ''' Sail types that AddSailInventory matches inventory rows against by case-insensitive name; it
    ''' must hold at least one element before AddSailInventory reads a non-empty grid, because
    ''' UBound is taken on it.
    ''' </summary>
    Dim m_AllPossibleSails() As clSailType

    ''' <summary>
    ''' Adds one ManualEntry variable per named row of the manual-entry grid, keyed by name. Because
    ''' d is ByRef, a Nothing argument is replaced by a new settings object that the caller
    ''' receives.
    ''' </summary>
    Private Sub AddKeyVars(ByRef d As clPerfVarSettings)

        If IsNothing(d) Then d = New clPerfVarSettings

        ' Returns before the loop when the flag is off or the grid is empty, so d is left as it
        ' was (or newly created).
        If Not mb_AddKeyVars OrElse (dgManualEntryVars.RowCount = 0) Then Return

        cboNothing.Text = "clean file"
        For Each dgr As DataGridViewRow In dgManualEntryVars.Rows

            ' The DBNull and Nothing checks come before the ToString call, so rows with no name,
            ' such as the grid's blank new row, are skipped rather than raising an error.
            If IsDBNull(dgr.Cells(ColNames.VarName).Value) Then Continue For
            If IsNothing(dgr.Cells(ColNames.VarName).Value) Then Continue For
            If dgr.Cells(ColNames.VarName).Value.ToString() = "" Then Continue For


            Dim v As New clPerfVariable
            v.Name = CStr(dgr.Cells(ColNames.VarName).Value)
            ' The row index is only a fallback order; it is replaced when the CalculationOrder
            ' cell converts to an integer, and it stays when that conversion throws.
            v.CalculationOrder = dgr.Index

            Try
                v.Units = CStr(dgr.Cells(ColNames.YAxisUnits).Value)
            Catch ex As Exception
                v.Units = ""
            End Try
            v.CalculationType = CalculatedPerfVarType.ManualEntry
            v.VariableType = PerfVarTypeEnum.Scalar
            ' Compares the VariableType cell with each enum name, ignoring case, so "fromlist"
            ' selects FromList. No match leaves Scalar, and a Nothing cell throws on ToString,
            ' which also falls back to Scalar.
            Try
                For Each vartype As PerfVarTypeEnum In [Enum].GetValues(GetType(PerfVarTypeEnum))
                    If vartype.ToString.ToLower = dgr.Cells(ColNames.VariableType).Value.ToString.ToLower Then
                        v.VariableType = vartype
                        Exit For
                    End If
                Next vartype
            Catch ex As Exception
                v.VariableType = PerfVarTypeEnum.Scalar
            End Try

            ' A FromList variable keeps its list in CalculationFormula, with double quotes removed
            ' and tabs turned into cComma. If reading the formula cell throws, the formula becomes
            ' "" and DefaultValue is not set.
            If v.VariableType = PerfVarTypeEnum.FromList Then
                Try
                    v.Decimals = 0
                    v.CalculationFormula = dgr.Cells(ColNames.Formula).Value.ToString.Replace(Chr(34), "").Replace(vbTab, cComma)
                    v.DefaultValue = CStr(dgr.Cells(ColNames.DefaultValue).Value)  'value
                Catch ex As Exception
                    v.CalculationFormula = ""
                End Try
            Else
                ' These conversions are not wrapped in Try. A Nothing Decimals cell gives 0, but a
                ' non-numeric or DBNull value raises an exception that leaves AddKeyVars.
                v.Decimals = CInt(dgr.Cells(ColNames.Decimals).Value)
                v.CalculationFormula = ""
                v.DefaultValue = CStr(dgr.Cells(ColNames.DefaultValue).Value)  'value
            End If

            Try
                v.CalculationOrder = CInt(dgr.Cells(ColNames.CalculationOrder).Value)
            Catch ex As Exception
            End Try
            v.SignDependsOnTack = False
            v.IsGhost = False
            v.InvertSign = False
            v.Comments = CStr(dgr.Cells(ColNames.Comments).Value)
            ' The first variable with a given name wins. Variables that earlier sections already
            ' put in d also block a manual row with the same name, and the error handler reports
            ' each rejection.
            If Not d.dcPerfVars.ContainsKey(v.Name) Then
                d.dcPerfVars.Add(v.Name, v)
            Else
                m_ErrorHandler.Message(v.Name & ": already in use.  Did not add to variable collection.", clErrorHandling.MessageTypeEnum.Executable)
            End If
        Next dgr
    End Sub

    ''' <summary>
    ''' Returns the settings from AddManuallyEnteredVars. When b_KeyVarsStillToBeAdded is True, it
    ''' also adds a _FLEET entry for each of TWD, HDG, CSE, COG and CUR_DIR that is present and
    ''' whose _FLEET name is still free. For example, settings that hold HDG but no HDG_FLEET gain
    ''' HDG_FLEET, built from HDG's Copy.
    ''' </summary>
    Private Function AddOtherVars(ByVal b_KeyVarsStillToBeAdded As Boolean) As clPerfVarSettings

        '       builds the variable settings; when requested, key direction variables
        '       are copied to their fleet versions

        Dim d As clPerfVarSettings
        Dim pv As clPerfVariable

        ' The fleet copies need the variables created here, so the sections must be built before
        ' the checks below.
        d = AddManuallyEnteredVars()

        If Not b_KeyVarsStillToBeAdded Then Return d

        If d.dcPerfVars.ContainsKey(cVarnames.Perf.TWD.QPAS) And Not d.dcPerfVars.ContainsKey("TWD_FLEET") Then
            pv = d.dcPerfVars(cVarnames.Perf.TWD.QPAS).Copy
            pv.Name = "TWD_FLEET"
            d.dcPerfVars.Add(pv.Name, pv)
        End If

        If d.dcPerfVars.ContainsKey(cVarnames.Perf.HDG.QPAS) And Not d.dcPerfVars.ContainsKey("HDG_FLEET") Then
            pv = d.dcPerfVars(cVarnames.Perf.HDG.QPAS).Copy
            pv.Name = "HDG_FLEET"
            d.dcPerfVars.Add(pv.Name, pv)
        End If

        If d.dcPerfVars.ContainsKey(cVarnames.Perf.CSE.QPAS) And Not d.dcPerfVars.ContainsKey("CSE_FLEET") Then
            pv = d.dcPerfVars(cVarnames.Perf.CSE.QPAS).Copy
            pv.Name = "CSE_FLEET"
            d.dcPerfVars.Add(pv.Name, pv)
        End If

        If d.dcPerfVars.ContainsKey(cVarnames.Perf.COG.QPAS) And Not d.dcPerfVars.ContainsKey("COG_FLEET") Then
            pv = d.dcPerfVars(cVarnames.Perf.COG.QPAS).Copy
            pv.Name = "COG_FLEET"
            d.dcPerfVars.Add(pv.Name, pv)
        End If

        If d.dcPerfVars.ContainsKey(cVarnames.Perf.CUR_DIR.QPAS) And Not d.dcPerfVars.ContainsKey("CUR_DIR_FLEET") Then
            pv = d.dcPerfVars(cVarnames.Perf.CUR_DIR.QPAS).Copy
            pv.Name = "CUR_DIR_FLEET"
            d.dcPerfVars.Add(pv.Name, pv)
        End If

        Return d

    End Function

    ''' <summary>
    ''' The order of the adders matters. Every section writes into the same d, and AddKeyVars runs
    ''' last, so its duplicate check rejects manual rows whose names an earlier section already
    ''' used. d is never Nothing here, so AddKeyVars never has to create it.
    ''' </summary>
    Private Function AddManuallyEnteredVars() As clPerfVarSettings

        Dim d As clPerfVarSettings

        d = New clPerfVarSettings

        If mb_AddFieldSeparator Then d.FieldSeparator = AddFieldSeparator()
        If mb_AddWindTrueMagFlags Then AddWindTrueMagFlags(d)
        If mb_AddCorrections Then AddCorrections(d)
        If mb_AddExpeditionVars Then AddExpeditionVars(d)
        If mb_AddBraveVars Then AddBraveVars(d)
        If mb_AddOtherVars Then AddLoggedVars(d)
        If mb_AddKeyVars Then AddKeyVars(d)
        Return d

    End Function

    ''' <summary>
    ''' Splits txtTWABin on cComma and keeps the entries that modUtilities.IsNumeric accepts. It
    ''' drops repeated values and sorts the rest in ascending order, so "90,45,45,120" gives {45,
    ''' 90, 120}.
    ''' </summary>
    Private Function AddTWABinDef(ByRef s As String) As Double()
        Dim values As List(Of Double)

        '       add TWABins from the comma separated list

        s = ""
        ' s is cleared first, so the caller can treat "" as success. On an exception, s gets the
        ' message and the function returns Nothing instead of a partial array.
        Try

            Dim astr() As String = Split(txtTWABin.Text, cComma)
            values = New List(Of Double)
            For j = 0 To UBound(astr)
                If modUtilities.IsNumeric(astr(j)) Then
                    If Not values.Contains(CDbl(astr(j))) Then values.Add(CDbl(astr(j)))
                End If
            Next j

            values.Sort()

            Return values.ToArray
        Catch ex As Exception
            s = "AddTWABinDef: Invalid TWA bin def. " & ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the sail array from the inventory grid. An empty grid makes Exit Function return
    ''' Nothing. A row whose type name matches none of m_AllPossibleSails is skipped and noted in s,
    ''' so the result is also Nothing when no row matches.
    ''' </summary>
    Private Function AddSailInventory(ByRef s As String) As clSail()

        s = ""

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        If dgSailInventory.RowCount = 0 Then Exit Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

        Dim sail_inventory() As clSail = Nothing
        For Each r0 As DataGridViewRow In dgSailInventory.Rows
            Dim b_OK As Boolean = False
            Dim sail As clSail
            sail = New clSail
            sail.SailName = r0.Cells(ColNames.VarName).Value.ToString()
            sail.SailType.Name = CStr(r0.Cells(ColNames.VariableType).Value)

            ' The match ignores case. The only thing taken from the matching type is its
            ' GroupChar; the typed name stays as entered.
            For iType = 0 To UBound(m_AllPossibleSails)
                If m_AllPossibleSails(iType).Name.ToLower = sail.SailType.Name.ToLower Then
                    b_OK = True
                    sail.SailType.GroupChar = m_AllPossibleSails(iType).GroupChar
                    Exit For
                End If
            Next iType

            If Not b_OK Then
                ' Each skipped sail adds a new line to s, so s starts with vbCrLf when any sail is
                ' ignored and stays "" when none are.
                s = s & vbCrLf & sail.SailName & ": Sail type not in config file; this sail ignored"
                Continue For
            End If

            ' A weight cell that cannot convert to Double gives weight 0 instead of rejecting the
            ' sail. The onboard weight then starts equal to that weight.
            Try
                sail.Weight = CDbl(r0.Cells(ColNames.Weight).Value)
            Catch ex As Exception
                sail.Weight = 0
            End Try
            sail.WeightWhenOnboard = sail.Weight
            ' The array grows by one element per accepted sail. The first sail creates it with a
            ' single element at index 0.
            If Not IsNothing(sail_inventory) Then
                ReDim Preserve sail_inventory(UBound(sail_inventory) + 1)
                sail_inventory(UBound(sail_inventory)) = sail
            Else
                ReDim sail_inventory(0)

                sail_inventory(0) = sail
            End If

        Next r0
        Return sail_inventory
    End Function

    ''' <summary>
    ''' Updates one variable from the key-variable controls. For most names, an option combo reading
    ''' "clean file" means the value is read from the log (ReadInLog); any other text makes it
    ''' derived from GPS, from the polar or from a formula. Names not listed here are left
    ''' unchanged.
    ''' </summary>
    Private Sub UpdatePVWindTrueMagFlag(ByRef oc As clPerfVariable)

        Select Case oc.Name
            Case "HEEL"
                oc.SignDependsOnTack = chkKV_HEEL_SignTack.Checked
                oc.InvertSign = chkKV_HEEL_InvertSign.Checked

            Case "TRIM"
                oc.InvertSign = chkKV_TRIM_InvertSign.Checked

            Case cVarnames.Perf.HDG.QPAS
                If get_cboKV_Options(cVarnames.Perf.HDG.QPAS).Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                    ' IsMagnetic is only ever set to True here. When the true/mag combo is at
                    ' index 0, the flag keeps whatever value it already had.
                    If cboTrueMag_HDG.SelectedIndex = 1 Then oc.IsMagnetic = True
                Else
                    oc.CalculationType = CalculatedPerfVarType.FromGPS
                End If

            Case cVarnames.Perf.TWD.QPAS
                ' For TWD and CSE the calculation type is not touched; the combo only controls the
                ' magnetic flag, and only in the clean-file case.
                If get_cboKV_Options(cVarnames.Perf.TWD.QPAS).Text = "clean file" AndAlso cboTrueMag_TWD.SelectedIndex = 1 Then
                    oc.IsMagnetic = True
                End If

            Case cVarnames.Perf.CSE.QPAS
                If get_cboKV_Options(cVarnames.Perf.CSE.QPAS).Text = "clean file" AndAlso cboTrueMag_CSE.SelectedIndex = 1 Then
                    oc.IsMagnetic = True
                End If

            Case cVarnames.Perf.CUR_DIR.QPAS
                If get_cboKV_Options(cVarnames.Perf.CUR_DIR.QPAS).Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                    oc.CalculationFormula = ""
                    If cboTrueMag_CUR_DIR.SelectedIndex = 1 Then oc.IsMagnetic = True
                Else
                    '   CUR_DIR will be based on STW
                    oc.CalculationType = CalculatedPerfVarType.Formula
                    ' The formula text is the STW variable name followed by "+180", and the order
                    ' is set to -2, as for the other derived variables below.
                    oc.CalculationFormula = cVarnames.Perf.STW.QPAS & "+180"
                    oc.CalculationOrder = -2
                End If

            Case "FLEET_CUR_DIR"
                If get_cboKV_Options("FLEET_CUR_DIR").Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                    oc.CalculationFormula = ""
                Else
                    oc.CalculationType = CalculatedPerfVarType.Formula
                    oc.CalculationFormula = cVarnames.Perf.STW.QPAS & "+180"
                    oc.CalculationOrder = -2
                End If

            Case "RUDDER"
                oc.SignDependsOnTack = chkKV_RUDDER_SignTack.Checked
                oc.InvertSign = chkKV_RUDDER_InvertSign.Checked

            Case "TGT_BSPD"
                If get_cboKV_Options("TGT_BSPD").Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                Else
                    oc.CalculationType = CalculatedPerfVarType.FromPolar
                    oc.CalculationOrder = -2
                End If

            Case "PHASE"
                oc.CalculationType = CalculatedPerfVarType.Formula
                oc.CalculationFormula = "phase"
                ' PHASE is always forced to this fixed definition, whatever the grid held. It is
                ' the only case that uses order -1 and sets IsPhaseVariable.
                oc.CalculationOrder = -1
                oc.IsPhaseVariable = True
                oc.VariableType = PerfVarTypeEnum.Scalar
                oc.Units = "#"
                oc.SignDependsOnTack = False
                oc.InvertSign = False
                oc.Decimals = 1
                oc.Comments = ""

            Case "TWA"
                If get_cboKV_Options("TWA").Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                    oc.CalculationFormula = ""
                Else
                    oc.CalculationType = CalculatedPerfVarType.Formula
                    ' The derived TWA formula is the TWD variable name, a minus sign, and then the
                    ' HDG variable name.
                    oc.CalculationFormula = cVarnames.Perf.TWD.QPAS & "-" & cVarnames.Perf.HDG.QPAS
                    oc.CalculationOrder = -2
                End If

            Case "TGT_TWA"
                If get_cboKV_Options("TGT_TWA").Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                    oc.CalculationFormula = ""
                Else
                    oc.CalculationType = CalculatedPerfVarType.FromPolar
                    oc.CalculationFormula = ""
                    oc.CalculationOrder = -2
                End If

            Case "TGT_VMG"
                If get_cboKV_Options("TGT_VMG").Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                Else
                    oc.CalculationType = CalculatedPerfVarType.FromPolar
                    oc.CalculationOrder = -2
                End If

            Case "POLAR_BSPD"
                If get_cboKV_Options("POLAR_BSPD").Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                    oc.CalculationFormula = ""
                Else
                    oc.CalculationType = CalculatedPerfVarType.FromPolar
                    oc.CalculationFormula = ""
                    oc.CalculationOrder = -2
                End If

            Case "TWS"
                If get_cboKV_Options("TWS").Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                Else
                    oc.CalculationType = CalculatedPerfVarType.Formula
                End If
                ' TWS, and AWA below, get a formula equal to their own name in both branches; only
                ' the calculation type depends on the combo.
                oc.CalculationFormula = "TWS"

            Case "AWA"
                If get_cboKV_Options("AWA").Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                Else
                    oc.CalculationType = CalculatedPerfVarType.Formula
                End If
                oc.CalculationFormula = "AWA"

            Case cVarnames.Perf.BSPD_GRND.QPAS
                If get_cboKV_Options(cVarnames.Perf.BSPD_GRND.QPAS).Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                Else
                    oc.CalculationType = CalculatedPerfVarType.FromGPS
                End If

            Case cVarnames.Perf.COG.QPAS
                If get_cboKV_Options(cVarnames.Perf.COG.QPAS).Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                    If cboTrueMag_COG.SelectedIndex = 1 Then oc.IsMagnetic = True
                Else
                    oc.CalculationType = CalculatedPerfVarType.FromGPS
                End If

            ' MAGVAR always becomes Scalar. Its sign-inversion check box is applied only in the
            ' clean-file branch; otherwise the formula "magvar,gps" is used.
            Case "MAGVAR"
                oc.VariableType = PerfVarTypeEnum.Scalar
                If get_cboKV_Options("MAGVAR").Text = "clean file" Then
                    oc.CalculationType = CalculatedPerfVarType.ReadInLog
                    oc.CalculationFormula = ""
                    oc.InvertSign = chkKV_MagVar_InvertSign.Checked
                Else
                    oc.CalculationType = CalculatedPerfVarType.Formula
                    oc.CalculationFormula = "magvar,gps"
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Reads the visible rows of dgOtherVars as ReadInLog variables, optionally only the ticked
    ''' ones. Rows with an empty or already used name or log label are skipped, so the first row
    ''' wins. An empty grid returns Nothing, but when every row is skipped the result is an empty
    ''' array.
    ''' </summary>
    Private Function GetOtherVars(ByVal b_SelectedOnly As Boolean) As clPerfVariable()

        '       given the rows of the other variables grid, create a clPerfVariable for each visible row

        Dim perf_vars As New List(Of clPerfVariable)
        Dim labels As New List(Of String)
        Dim names As New List(Of String)

        If dgOtherVars.RowCount = 0 Then Return Nothing

        For iRow As Integer = 0 To dgOtherVars.RowCount - 1
            Try
                If Not dgOtherVars.Rows(iRow).Visible Then Continue For
                If b_SelectedOnly AndAlso Not dgOtherVars.Rows(iRow).Cells(ColNames.SelVarYesOrNo).Value Then Continue For

                Dim pv As New clPerfVariable
                pv.bSelected = CBool(dgOtherVars.Rows(iRow).Cells(ColNames.SelVarYesOrNo).Value)
                pv.Name = Trim(CStr(dgOtherVars.Rows(iRow).Cells(ColNames.VarName).Value))
                If pv.Name = "" Then Continue For
                If names.Contains(pv.Name) Then Continue For
                ' The name is recorded before the label is checked. A row with a valid name but an
                ' empty or repeated label is skipped, yet it still blocks later rows that use the
                ' same name.
                names.Add(pv.Name)

                pv.LabelInLog = CStr(dgOtherVars.Rows(iRow).Cells(ColNames.VarNameInLabData).Value)
                If pv.LabelInLog = "" Then Continue For
                If labels.Contains(pv.LabelInLog) Then Continue For
                labels.Add(pv.LabelInLog)

                ' The cell is compared with the exact enum names, so case matters. FromList and
                ' any unknown text both become Scalar.
                Select Case dgOtherVars.Rows(iRow).Cells(ColNames.VariableType).Value
                    Case PerfVarTypeEnum.Angle180.ToString
                        pv.VariableType = PerfVarTypeEnum.Angle180
                    Case PerfVarTypeEnum.Angle360.ToString
                        pv.VariableType = PerfVarTypeEnum.Angle360
                    Case PerfVarTypeEnum.Text.ToString
                        pv.VariableType = PerfVarTypeEnum.Text
                    Case Else
                        pv.VariableType = PerfVarTypeEnum.Scalar
                End Select
                pv.Units = CStr(dgOtherVars.Rows(iRow).Cells(ColNames.YAxisUnits).Value)
                ' Text variables skip the Decimals conversion and keep clPerfVariable's default.
                If Not pv.VariableType = PerfVarTypeEnum.Text Then
                    pv.Decimals = CInt(dgOtherVars.Rows(iRow).Cells(ColNames.Decimals).Value)
                End If
                pv.CalculationType = CalculatedPerfVarType.ReadInLog
                pv.CalculationFormula = ""
                'calculations tables
                pv.SignDependsOnTack = CBool(dgOtherVars.Rows(iRow).Cells(ColNames.SignDependsOnTack).Value)
                ' IsGhost comes from the column that transfers the variable to the
                ' calculation-table list.
                pv.IsGhost = CBool(dgOtherVars.Rows(iRow).Cells(ColNames.TransferToVarListCalcTables).Value)
                pv.InvertSign = False
                If Not IsDBNull(dgOtherVars.Rows(iRow).Cells(ColNames.Comments).Value) Then
                    pv.Comments = CStr(dgOtherVars.Rows(iRow).Cells(ColNames.Comments).Value)
                End If
                perf_vars.Add(pv)
            Catch ex As Exception
                ' Any exception skips only this row. The message gives the one-based row number,
                ' so grid row 0 is reported as "Row 1".
                m_ErrorHandler.Message("Row " & (iRow + 1).ToString & ": invalid value.  Did not add to variable collection.", clErrorHandling.MessageTypeEnum.Executable)
            End Try
        Next iRow

        Return perf_vars.ToArray

    End Function

End Class
