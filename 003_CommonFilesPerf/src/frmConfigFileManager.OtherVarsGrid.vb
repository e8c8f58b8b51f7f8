' Handles editing of the other-variables grid and the calculated-variables grid. A mouse-down on
' the other-variables grid stores the clicked row in lastIndexRightClick and opens a context menu
' for type, decimals, units or data distribution. The menu click handlers then write into that row
' and clear bConfigFileSaved; some of them also reset the index to -1. The data-distribution item
' reads the log file at logFilePath and opens a histogram window for one column. Clicks on the
' calculated-variables grid delete a row of calcVarTable, or edit it through a dialog chosen by
' the variable's calculation type.
Imports System.IO
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects
Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

#Region "Fields"
    ''' <summary>
    ''' Shared outlet for status lines, warnings, trapped exceptions and progress-bar updates in
    ''' every handler below.
    ''' </summary>
    Dim errHandler As clErrorHandling

    'Used to bypass normal combo box processing when form is initially loading.
    Dim formLoading As Boolean
    ''' <summary>
    ''' Passed into GetPerfVarNames when building the variable lists offered to the edit dialogs.
    ''' </summary>
    Dim bIncludeAdvancedVars As Boolean
    ''' <summary>
    ''' Handed to the crossover dialog when a crossover variable is edited.
    ''' </summary>
    Dim LastLoadedFile As String

    'Datatables for the read in of perf vars
    Dim otherVarTable As DataTable
    ''' <summary>
    ''' Rows are keyed by the c_Name column; delete and edit both find their row by matching that
    ''' name.
    ''' </summary>
    Dim calcVarTable As DataTable

    ''' <summary>
    ''' Cleared by every edit path below to mark unsaved changes; CellEndEdit leaves it alone while
    ''' formLoading is set.
    ''' </summary>
    Dim bConfigFileSaved As Boolean
    ''' <summary>
    ''' Items whose Text must parse as an integer; the decimals menu checks the one equal to the
    ''' row's current value.
    ''' </summary>
    Dim bCheckAllMenus() As ToolStripMenuItem

    ''' <summary>
    ''' Must name an existing file before the data-distribution tool will run.
    ''' </summary>
    Dim logFilePath As String

    ''' <summary>
    ''' Row index shared between the mouse-down handler and the menu click handlers; -1 means no row
    ''' is pending, and the decimals, unit and distribution handlers exit on it.
    ''' </summary>
    Dim lastIndexRightClick As Integer

    ''' <summary>
    ''' Every histogram window opened by ShowDataHistogram is added here.
    ''' </summary>
    Dim dataHistogramForms As List(Of frmDataHistogram)
#End Region

#Region "Controls"
#End Region

    ''' <summary>
    ''' After any cell edit, spaces in the name become underscores (for example "Engine Speed"
    ''' becomes "Engine_Speed"). The description cell is then rebuilt from the row.
    ''' </summary>
    Private Sub dgOtherVars_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgOtherVars.CellEndEdit
        Dim rowIndex As Integer = e.RowIndex
        Dim colIndex As Integer = e.ColumnIndex
        Dim varName As String = dgOtherVars.Rows(rowIndex).Cells(c_Name).Value
        If Not String.IsNullOrWhiteSpace(varName) Then
            dgOtherVars.Rows(rowIndex).Cells(c_Name).Value = varName.Replace(" ", "_")
        End If
        ' Runs after the name is normalized, so the rebuilt description sees the underscored name.
        Dim description As String = BuildOtherVariableDescription(rowIndex, True)
        dgOtherVars.Rows(rowIndex).Cells(c_OtherVars_Description).Value = description
        If Not formLoading Then
            bConfigFileSaved = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting reorders rows, so the enabled state of each row's cells is recomputed against the
    ''' new positions. Layout and binding are suspended for the pass and resumed in reverse order
    ''' afterwards.
    ''' </summary>
    Private Sub dgOtherVars_Sorted(sender As Object, e As EventArgs) Handles dgOtherVars.Sorted
        If Not formLoading Then
            If dgOtherVars.RowCount <> 0 Then
                dgOtherVars.SuspendLayout()
                Dim manager As CurrencyManager = Me.BindingContext(dgOtherVars.DataSource)
                manager.SuspendBinding()
                Dim prevTab As TabPage = tbcTabControl.SelectedTab
                ' The perf-vars tab is selected before the selected calculated variable names are
                ' collected and the rows are updated.
                tbcTabControl.SelectedTab = tabPerfVars
                ' Names of the currently selected calculated variables, passed to
                ' SetOtherVariableCellsEnabled for each row.
                Dim preservedVariableNames = GetSelectedCalcPerfVarNames()
                If dgOtherVars.RowCount > 0 Then
                    dgOtherVars.SuspendLayout()
                    For i = 0 To dgOtherVars.RowCount - 1
                        SetOtherVariableCellsEnabled(i, preservedVariableNames)
                    Next
                    dgOtherVars.ResumeLayout(False)
                End If
                manager.ResumeBinding()
                dgOtherVars.ResumeLayout()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicks on the header row (RowIndex -1), and clicks while the form is loading, do nothing. A
    ''' right-click on the name column opens the data-distribution menu. A left-click on the type,
    ''' decimals or units column opens the matching menu, with the current value checked, at the
    ''' mouse position.
    ''' </summary>
    Private Sub dgOtherVars_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgOtherVars.CellMouseDown
        If Not formLoading Then
            If dgOtherVars.RowCount <> 0 Then
                If e.RowIndex >= 0 Then
                    Dim rowIndex As Integer = e.RowIndex
                    Dim colIndex As Integer = e.ColumnIndex

                    If e.Button = MouseButtons.Right Then
                        ' The Required cell value is used as a Boolean; a row that is not marked
                        ' Required gets no menu.
                        If Not dgOtherVars.Rows(rowIndex).Cells(c_OtherVars_Required).Value Then Exit Sub
                        If dgOtherVars.Columns(colIndex).Name = c_OtherVars_Name Then
                            Try
                                lastIndexRightClick = rowIndex
                                ' MousePosition is in screen coordinates; PointToClient converts
                                ' it to grid coordinates, which is what Show(control, point)
                                ' expects.
                                Dim pt As Point = dgOtherVars.PointToClient(Control.MousePosition)
                                ctxOtherVariables_ViewDataDistrib.Show(CType(sender, Control), pt)
                            Catch ex As Exception
                            End Try
                        End If
                    End If

                    If e.Button = MouseButtons.Left Then
                        If Not dgOtherVars.Rows(e.RowIndex).Cells(c_OtherVars_Required).Value Then Exit Sub
                        If dgOtherVars.Columns(colIndex).Name = c_OtherVars_VariableType Then
                            Try
                                lastIndexRightClick = rowIndex
                                Dim pt As Point = dgOtherVars.PointToClient(Control.MousePosition)
                                ' All four type items are unchecked first, so exactly one ends up
                                ' checked by the Select below.
                                mnuVarType_Scalar.Checked = False
                                mnuVarType_Angle180.Checked = False
                                mnuVarType_Angle360.Checked = False
                                mnuVarType_Text.Checked = False
                                Select Case dgOtherVars.Rows(rowIndex).Cells(c_OtherVars_VariableType).Value
                                    Case c_VarType_Angle_180
                                        mnuVarType_Angle180.Checked = True
                                    Case c_VarType_Angle_360
                                        mnuVarType_Angle360.Checked = True
                                    Case c_VarType_Text
                                        mnuVarType_Text.Checked = True
                                    ' Any value that is not one of the three named types,
                                    ' including an empty cell, shows Scalar as checked.
                                    Case Else
                                        mnuVarType_Scalar.Checked = True
                                End Select
                                ctxOtherVariables_Type.Show(CType(sender, Control), pt)
                            Catch ex As Exception
                            End Try
                        ElseIf dgOtherVars.Columns(colIndex).Name = c_OtherVars_Decimals Then
                            Try
                                ' Text variables carry no decimals, so no menu is shown for them.
                                If dgOtherVars.Rows(rowIndex).Cells(c_OtherVars_VariableType).Value = c_VarType_Text Then Exit Sub
                                lastIndexRightClick = rowIndex
                                ' Stays 1 when the cell cannot be converted to Integer, for
                                ' example when it holds "Auto" or is empty.
                                Dim currentDecimals As Integer = 1
                                Dim pt As Point
                                Try
                                    currentDecimals = dgOtherVars.Rows(rowIndex).Cells(c_OtherVars_Decimals).Value
                                Catch ex As Exception
                                End Try
                                pt = dgOtherVars.PointToClient(Control.MousePosition)
                                For n = 0 To UBound(bCheckAllMenus)
                                    ' Each menu text is parsed with CInt and only the item equal
                                    ' to the current value is checked; a row holding 3 checks the
                                    ' item "3".
                                    bCheckAllMenus(n).Checked = (CInt(bCheckAllMenus(n).Text) = currentDecimals)
                                Next
                                ctxOtherVariables_Decimals.Show(CType(sender, Control), pt)
                            Catch ex As Exception
                            End Try
                        ElseIf dgOtherVars.Columns(colIndex).Name = c_OtherVars_Units Then
                            Try
                                ' Text variables carry no unit, so no units menu is shown for
                                ' them.
                                If dgOtherVars.Rows(rowIndex).Cells(c_OtherVars_VariableType).Value = c_VarType_Text Then Exit Sub
                                lastIndexRightClick = rowIndex
                                Dim currentUnit As String = dgOtherVars.Rows(rowIndex).Cells(c_OtherVars_Units).Value
                                For Each mnu As ToolStripMenuItem In ctxOtherVariables_Units.Items
                                    ' Checks only the item whose text equals the row's current
                                    ' unit; if no item matches, none are checked.
                                    mnu.Checked = (mnu.Text = currentUnit)
                                Next
                                Dim pt As Point = dgOtherVars.PointToClient(Control.MousePosition)
                                ctxOtherVariables_Units.Show(CType(sender, Control), pt)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the type of the row stored in lastIndexRightClick. The four dependent cells are first
    ''' re-enabled. Choosing Text then blanks and disables them, so a row moved away from Text gets
    ''' them back as editable.
    ''' </summary>
    Private Sub ctxOtherVariables_ProcessType(sender As Object, e As System.EventArgs) Handles mnuVarType_Scalar.Click, mnuVarType_Angle360.Click, mnuVarType_Angle180.Click
        If lastIndexRightClick <> -1 Then
            If dgOtherVars.RowCount <> 0 Then
                Try
                    If lastIndexRightClick = -1 Then Exit Sub
                    SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Decimals), True)
                    SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Units), True)
                    SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_CalcOptional), True)
                    SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_LineMarkers), True)

                    'Variable type scalar
                    If sender Is mnuVarType_Scalar Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_VariableType).Value = c_VarType_Scalar
                    ElseIf sender Is mnuVarType_Angle180 Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_VariableType).Value = c_VarType_Angle_180
                    ElseIf sender Is mnuVarType_Angle360 Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_VariableType).Value = c_VarType_Angle_360
                    ElseIf sender Is mnuVarType_Text Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_VariableType).Value = c_VarType_Text
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Decimals).Value = ""
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Units).Value = ""
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_CalcOptional).Value = False
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_LineMarkers).Value = False
                        SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Decimals), False)
                        SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Units), False)
                        SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_CalcOptional), False)
                        SetOtherVariableCellsEnabled(dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_LineMarkers), False)
                    End If

                    ' Final pass on the decimals cell: a Text row is left blank. A non-text row
                    ' with a blank or non-numeric value becomes "Auto", so a row switched from
                    ' Text (decimals "") to Scalar ends with "Auto".
                    If dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_VariableType).Value = c_VarType_Text Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Decimals).Value = ""
                    ElseIf dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Decimals).Value = "" OrElse Not modUtilities.IsNumeric(Convert.ToString(dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Decimals).Value)) Then
                        dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Decimals).Value = "Auto"
                    End If
                Catch ex As Exception
                End Try
                ' Set outside the Try, so the config is marked unsaved even when an exception
                ' above was swallowed.
                bConfigFileSaved = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the clicked menu item's text verbatim into the decimals cell of the pending row.
    ''' </summary>
    Private Sub ctxOtherVariables_ProcessDecimals(ByVal sender As Object, e As System.EventArgs)
        If lastIndexRightClick = -1 Then Exit Sub
        If dgOtherVars.RowCount <> 0 Then
            Try
                dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Decimals).Value = DirectCast(sender, ToolStripMenuItem).Text()
            Catch ex As Exception
            End Try
            ' Resetting the index makes any later menu click exit at the guard until a new
            ' mouse-down picks a row.
            lastIndexRightClick = -1
            bConfigFileSaved = False
        End If
    End Sub

    ''' <summary>
    ''' Three outcomes: the c_ModifyShortcut item blanks the unit; the c_OtherUnitShortcut item
    ''' prompts for a new unit; any other item's text becomes the unit.
    ''' </summary>
    Private Sub ctxOtherVariables_ProcessUnit(ByVal sender As Object, e As System.EventArgs)
        If lastIndexRightClick = -1 Then Exit Sub
        If dgOtherVars.RowCount <> 0 Then
            Try
                If DirectCast(sender, ToolStripMenuItem).Text = c_ModifyShortcut Then
                    dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Units).Value = ""
                ElseIf DirectCast(sender, ToolStripMenuItem).Text = c_OtherUnitShortcut Then
                    ' The prompt is prefilled with the current unit; a cancelled InputBox returns
                    ' an empty string, which is written and so blanks the unit.
                    Dim newUnit As String = InputBox("Enter the new unit for the variable " & dgOtherVars.Rows(lastIndexRightClick).Cells(c_Name).Value & ":", c_OtherVars_Units, dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Units).Value)
                    dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Units).Value = newUnit
                    Dim names As New List(Of String)
                    For Each mnu As ToolStripMenuItem In ctxOtherVariables_Units.Items
                        names.Add(mnu.Text)
                    Next
                    ' "" is added to the known names so that a blank entry never becomes a menu
                    ' item.
                    names.Add("")
                    ' A new unit becomes a menu item wired back to this handler, so choosing it
                    ' later takes the final Else branch.
                    If Not names.Contains(newUnit) Then
                        Dim mnu As New ToolStripMenuItem
                        mnu.Text = newUnit
                        names.Add(newUnit)
                        AddHandler mnu.Click, AddressOf ctxOtherVariables_ProcessUnit
                        Dim index = ctxOtherVariables_Units.Items.Add(mnu)
                    End If
                Else
                    dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Units).Value = DirectCast(sender, ToolStripMenuItem).Text()
                End If
            Catch ex As Exception
            End Try
            bConfigFileSaved = False
            lastIndexRightClick = -1
        End If
    End Sub

    ''' <summary>
    ''' Scans the log file line by line, splitting each line on the single-character field
    ''' separator. The first line that holds dataToAnalyze as a whole field fixes the column index,
    ''' and every later line contributes the field at that column. String mode keeps every field,
    ''' while numeric mode keeps only fields that pass IsNumeric. The collected values go to a new
    ''' histogram form.
    ''' </summary>
    Private Sub ShowDataHistogram(ByVal dataToAnalyze As String, ByVal decimals As Integer, ByVal unit As String, ByVal stringValues As Boolean)
        Try
            errHandler.Message("Scanning log file for data to display... Please wait.", clErrorHandling.MessageTypeEnum.UserStatus)
            Me.Cursor = Cursors.WaitCursor
            Dim logFile As String = logFilePath
            Dim errorMessage As String = ""
            ' The line count is an upper bound on the number of values; VB arrays declared with
            ' (maxIter) hold maxIter+1 elements, so the index never overflows.
            Dim maxIter = CountLinesInFile(logFile, errorMessage)

            Dim iter As Integer = 0
            Dim arrIndex As Integer = -1
            Dim dataColIndex As Integer = -1
            Dim dataAsDbl(maxIter) As Double
            Dim dataAsStr(maxIter) As String
            For Each line In File.ReadLines(logFilePath)
                iter += 1
                ' Progress updates every 100 lines rather than every line.
                If iter Mod 100 = 0 Then
                    errHandler.SetProgressBarValue(iter, maxIter)
                End If
                Dim dataHere = Split(line, ASCIIParsedFieldSeparator_SingleChar())

                'If generating the array, search for the index of the data
                If dataColIndex = -1 Then
                    ' Contains is a quick prefilter; IndexOf then needs an exact field match and
                    ' returns -1 when the name appears only as a substring, so the header search
                    ' carries on to the next line.
                    If line.Contains(dataToAnalyze) Then
                        dataColIndex = Array.IndexOf(dataHere, dataToAnalyze)
                    End If
                Else
                    If stringValues Then
                        arrIndex += 1
                        ' A line with fewer fields than dataColIndex+1 throws here, which ends the
                        ' scan through the Catch below.
                        dataAsStr(arrIndex) = dataHere(dataColIndex)
                    Else
                        If modUtilities.IsNumeric(dataHere(dataColIndex)) Then
                            arrIndex += 1
                            dataAsDbl(arrIndex) = CDbl(dataHere(dataColIndex))
                        End If

                    End If
                End If
            Next
            ' arrIndex is still -1 when no value was collected, either because the header was
            ' never found or because nothing after it passed the numeric test; the exception is
            ' reported by the Catch.
            If arrIndex = -1 Then
                Throw New Exception("The data analysis tool was unable to locate the column header """ & dataToAnalyze & """ in the log file.")
            Else
                If stringValues Then
                    ' Trims to the filled part: three values stored at 0..2 leave arrIndex 2,
                    ' giving an array of length 3.
                    ReDim Preserve dataAsStr(arrIndex)
                Else
                    ReDim Preserve dataAsDbl(arrIndex)
                End If
            End If
            Dim newForm As New frmDataHistogram
            dataHistogramForms.Add(newForm)
            If stringValues Then
                newForm.InitializeString(dataAsStr, dataToAnalyze)
            Else
                ' The grid's decimals value is passed reduced by one; a row set to 2 passes 1.
                newForm.Initialize(dataAsDbl, dataToAnalyze, decimals - 1, unit)
            End If
            newForm.StartPosition = FormStartPosition.CenterParent
            newForm.Show()
        Catch ex As Exception
            errHandler.Message("There was an error generating the data column:" & ex.Message, clErrorHandling.MessageTypeEnum.ExceptionTrap)
        End Try
        ' The cursor is restored and the grid re-sorted whether or not the histogram was built.
        Me.Cursor = Cursors.Default
        SortOtherVariablesByTypeThenName()
    End Sub

    ''' <summary>
    ''' Runs the distribution tool on the pending row. It first checks that the log file exists,
    ''' then sends text rows down the string path and other rows down the numeric path with the
    ''' row's decimals and unit.
    ''' </summary>
    Private Sub viewDataDistributionToolStripMenuItem_Click(ByVal sender As Object, e As System.EventArgs) Handles mnuViewDataDistribution.Click
        If lastIndexRightClick = -1 Then Exit Sub
        If dgOtherVars.RowCount <> 0 Then
            Try
                If logFilePath = "" OrElse Not System.IO.File.Exists(logFilePath) Then
                    errHandler.Message("The data analysis tool requires a log file to be specified in order to analyze data.  Please select a log file and try again.", clErrorHandling.MessageTypeEnum.ErrorHandlingWarning)
                    Exit Sub
                End If

                errHandler.Message("Please wait while the program reads in your log file to analyze the variable.", clErrorHandling.MessageTypeEnum.UserStatus)

                Dim analysisName As String = dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Name).Value
                If dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_VariableType).Value <> c_VarType_Text Then
                    ' The decimals cell is converted to Integer; a value such as "Auto" throws,
                    ' which is reported through the Catch below.
                    Dim decimals As Integer = dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Decimals).Value
                    Dim unit As String = dgOtherVars.Rows(lastIndexRightClick).Cells(c_OtherVars_Units).Value
                    ShowDataHistogram(analysisName, decimals, unit, False)
                Else
                    ShowDataHistogram(analysisName, 0, "", True)
                End If

            Catch ex As Exception
                errHandler.Message("There was an error processing your data: " & ex.Message, clErrorHandling.MessageTypeEnum.ExceptionTrap)
            End Try
            ' Cursor, sort order and the pending index are reset even when the analysis failed.
            Me.Cursor = Cursors.Default
            SortOtherVariablesByTypeThenName()
            lastIndexRightClick = -1
        End If
    End Sub

    'Select all checkbox
    Private Sub btnPV_SelectAll_Click(ByVal sender As Object, e As System.EventArgs) Handles btnPV_UnselectAll.Click, btnPV_SelectAll.Click
        ' One handler serves both buttons; which button sent the click decides the new checkbox
        ' value.
        If dgOtherVars.RowCount = 0 Then
            Exit Sub
        End If
        Dim preservedVariableNames As List(Of String) = GetSelectedCalcPerfVarNames()
        dgOtherVars.SuspendLayout()
        ' Binding is suspended over the loop and resumed once all rows are updated.
        Dim manager As CurrencyManager = Me.BindingContext(dgOtherVars.DataSource)
        manager.SuspendBinding()
        For i = 0 To dgOtherVars.RowCount - 1
            ' Visible rows are set to True for Select All and False for Unselect All; hidden rows
            ' are always unchecked, so rows filtered out of view never stay selected.
            If dgOtherVars.Rows(i).Visible Then
                dgOtherVars.Rows(i).Cells(c_OtherVars_Required).Value = CBool(sender Is btnPV_SelectAll)
            Else
                dgOtherVars.Rows(i).Cells(c_OtherVars_Required).Value = False
            End If
            ' Each row's enabled state is refreshed against the selected calculated variables
            ' after its checkbox changes.
            SetOtherVariableCellsEnabled(i, preservedVariableNames)
        Next
        manager.ResumeBinding()
        dgOtherVars.ResumeLayout()
        dgOtherVars.Invalidate()
    End Sub

    ''' <summary>
    ''' Prompts once for a decimals count and writes it into otherVarTable, not into the grid cells.
    ''' An empty table exits before prompting, and a blank or cancelled response changes nothing.
    ''' </summary>
    Private Sub btnClearDecimals_Click(sender As Object, e As EventArgs)
        If otherVarTable.Rows.Count = 0 Then
            Exit Sub
        End If
        Dim response As String = InputBox("Please enter the integer value corresponding to the amount of decimals to assign to all scalar variables (ex: enter 2 for two decimal places such as 1.34)." & vbCrLf & vbCrLf &
                                          "Angular variables will automatically be set with three decimals of precision.   Please enter a value between -3 and 8 in the box below", "Enter decimals", "2")
        If Not String.IsNullOrWhiteSpace(response) Then
            ' -10 starts outside the accepted range, so a failed parse is never mistaken for a
            ' valid value.
            Dim newDecimal As Integer = -10
            ' The accepted range is -3 through 8: "9" and "-4" are rejected, "-3" and "8" pass.
            If Not (Integer.TryParse(response, newDecimal)) OrElse Not (newDecimal > -4 And newDecimal <= 8) Then
                errHandler.Message("The value you entered could not be read as a valid integer between -3 and 8.  Please try again.", clErrorHandling.MessageTypeEnum.ErrorHandlingWarning)
                Exit Sub
            End If
            dgOtherVars.SuspendLayout()
            For n = 0 To otherVarTable.Rows.Count - 1
                ' Scalars get the value, angles three decimals; text variables keep none.
                Select Case Convert.ToString(otherVarTable.Rows(n).Item(c_OtherVars_VariableType))
                    Case c_VarType_Text
                    Case c_VarType_Angle_180, c_VarType_Angle_360
                        otherVarTable.Rows(n).Item(c_OtherVars_Decimals) = 3
                    Case Else
                        otherVarTable.Rows(n).Item(c_OtherVars_Decimals) = newDecimal
                End Select
            Next
            dgOtherVars.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Clicks on the header and on the new-row placeholder are ignored. The Delete column asks for
    ''' confirmation and removes the matching calcVarTable row. The Edit column opens the dialog for
    ''' the variable's calculation type and replaces the table row with the result.
    ''' </summary>
    Private Sub dgCalcVars_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgCalcVars.CellClick
        If e.RowIndex >= 0 Then
            If e.RowIndex <> dgCalcVars.NewRowIndex Then
                If dgCalcVars.Columns(e.ColumnIndex).Name = c_CalcVars_Delete Then
                    If MsgBox("Are you sure you want to delete the calculated variable " & dgCalcVars.Rows(e.RowIndex).Cells(c_Name).Value.ToString() & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Delete variable") = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    Try
                        ' AcceptChanges is called before and after the removal, so calcVarTable is
                        ' left with no pending changes.
                        calcVarTable.AcceptChanges()
                        If calcVarTable.Rows.Count > 0 Then
                            For Each row As DataRow In calcVarTable.Rows
                                ' The table row is found by comparing its name with the grid
                                ' cell's text; only the first match is removed.
                                If row(c_Name) = dgCalcVars.Rows(e.RowIndex).Cells(c_Name).Value.ToString() Then
                                    calcVarTable.Rows.Remove(row)
                                    ' Leaving the loop right after Remove stops the For Each from
                                    ' continuing over a collection that was just modified.
                                    Exit For
                                End If
                            Next
                        End If
                        calcVarTable.AcceptChanges()
                    Catch ex As Exception
                    End Try
                ElseIf dgCalcVars.Columns(e.ColumnIndex).Name = c_CalcVars_Edit Then
                    ' Gathers every available variable except the one being edited; dialogs are
                    ' given these as the variables it may refer to.
                    Dim otherVars As New Dictionary(Of String, clPerfVariable)
                    Dim perfVarSettings As clPerfVarSettings = GetPerfVarSettings(True)
                    ' With no perf variables in the settings there is nothing to edit.
                    If perfVarSettings.dcPerfVars.Count = 0 Then
                        Exit Sub
                    End If
                    Dim availableVarNames As List(Of String) = GetPerfVarNames(False, True, True, bIncludeAdvancedVars, bIncludeAdvancedVars, True, True, False)
                    Dim varToEdit As clPerfVariable = Nothing
                    Dim editedVar As clPerfVariable
                    Dim errorMessage As String

                    ' Splits the available names into the target variable and the rest; names
                    ' without an entry in dcPerfVars are skipped.
                    For Each varName As String In availableVarNames
                        If perfVarSettings.dcPerfVars.ContainsKey(varName) Then
                            If varName = dgCalcVars.Rows(e.RowIndex).Cells(c_Name).Value.ToString() Then
                                varToEdit = perfVarSettings.dcPerfVars(varName)
                            Else
                                otherVars.Add(varName, perfVarSettings.dcPerfVars(varName))
                            End If
                        End If
                    Next

                    ' Discretized variables are taken out of both the name list and otherVars, so
                    ' the dialogs never offer them as inputs.
                    For Each varName As String In perfVarSettings.dcPerfVars.Keys
                        If perfVarSettings.dcPerfVars(varName).CalculationType = CalculatedPerfVarType.Discretize Then
                            If availableVarNames.Contains(varName) Then
                                availableVarNames.Remove(varName)
                            End If
                            If otherVars.ContainsKey(varName) Then
                                otherVars.Remove(varName)
                            End If
                        End If
                    Next

                    editedVar = Nothing
                    If Not IsNothing(varToEdit) Then
                        ' Each branch shows a modal dialog seeded with the existing variable;
                        ' Cancel disposes it and exits before calcVarTable is touched.
                        Select Case varToEdit.CalculationType
                            Case CalculatedPerfVarType.Formula, CalculatedPerfVarType.Average, CalculatedPerfVarType.Derivative
                                If availableVarNames.Contains(varToEdit.Name) Then
                                    availableVarNames.Remove(varToEdit.Name)
                                End If
                                Dim dlgCalculated As New dlgAddCalculatedVariable
                                dlgCalculated.StartPosition = FormStartPosition.CenterParent
                                dlgCalculated.Initialize(otherVars, varToEdit.CalculationType, True)
                                dlgCalculated.PerfVariable = varToEdit
                                If dlgCalculated.ShowDialog() = DialogResult.Cancel Then
                                    dlgCalculated.Dispose()
                                    Exit Sub
                                End If
                                editedVar = dlgCalculated.PerfVariable
                                dlgCalculated.Dispose()

                            Case CalculatedPerfVarType.Discretize
                                ' The source list comes from its own GetPerfVarNames call and has
                                ' the edited variable's name taken out.
                                Dim sourceVarNames As List(Of String) = GetPerfVarNames(True, True, True, bIncludeAdvancedVars, True, True, True, True)
                                sourceVarNames.Remove(varToEdit.Name)
                                Dim dlgDiscretize As New dlgAddDiscretizedVariable(otherVars, sourceVarNames, Me.Icon)
                                dlgDiscretize.StartPosition = FormStartPosition.CenterParent
                                ' The dialog works on a clPerfVarDiscretize built from the
                                ' existing variable; its result is converted back with ToPerfVar.
                                dlgDiscretize.PerfVariable = New clPerfVarDiscretize(varToEdit)
                                If dlgDiscretize.ShowDialog() = DialogResult.Cancel Then
                                    dlgDiscretize.Dispose()
                                    Exit Sub
                                End If
                                editedVar = dlgDiscretize.PerfVariable.ToPerfVar()
                                dlgDiscretize.Dispose()

                            Case CalculatedPerfVarType.Crossover
                                If availableVarNames.Contains(varToEdit.Name) Then
                                    availableVarNames.Remove(varToEdit.Name)
                                End If
                                Dim dlgCrossover As New dlgAddVariableFromCrossover
                                dlgCrossover.StartPosition = FormStartPosition.CenterParent
                                ' The crossover dialog receives the available names with the
                                ' edited variable's own name already removed.
                                dlgCrossover.Initialize(LastLoadedFile, txtConfigFileDir.Text, availableVarNames, True)
                                dlgCrossover.PerfVariable = varToEdit
                                If dlgCrossover.ShowDialog() = DialogResult.Cancel Then
                                    dlgCrossover.Dispose()
                                    Exit Sub
                                End If
                                editedVar = dlgCrossover.PerfVariable
                                dlgCrossover.Dispose()

                            Case CalculatedPerfVarType.FromTable
                                Dim dlgTable As New dlgAddVariableFromTable
                                dlgTable.Initialize(otherVars, txtTableVarDir.Text, True, errHandler)
                                dlgTable.PerfVariable = varToEdit
                                If dlgTable.ShowDialog() = DialogResult.Cancel Then
                                    dlgTable.Dispose()
                                    Exit Sub
                                End If
                                ' The folder last used in the table dialog is kept in
                                ' txtTableVarDir for later edits.
                                txtTableVarDir.Text = dlgTable.DefaultFolder
                                editedVar = dlgTable.PerfVariable
                                dlgTable.Dispose()
                        End Select
                    End If

                    ' editedVar stays Nothing when the clicked name was not among the available
                    ' variables, or when its type matches none of the cases, so nothing is
                    ' changed.
                    If IsNothing(editedVar) Then
                        Exit Sub
                    End If

                    ' The old row is found by varToEdit.Name, so a renamed variable still has
                    ' its old entry removed. The removal comes before AddCalcVarToTable, so a
                    ' failed add puts the original variable back.
                    calcVarTable.AcceptChanges()
                    If calcVarTable.Rows.Count > 0 Then
                        For Each row As DataRow In calcVarTable.Rows
                            If row(c_Name) = varToEdit.Name Then
                                calcVarTable.Rows.Remove(row)
                                Exit For
                            End If
                        Next
                    End If
                    calcVarTable.AcceptChanges()

                    errorMessage = ""
                    If Not AddCalcVarToTable(editedVar, errorMessage) Then
                        errHandler.Message(errorMessage, clErrorHandling.MessageTypeEnum.ExceptionTrap)
                        AddCalcVarToTable(varToEdit, errorMessage)
                    End If
                    ' The grid is re-sorted ascending by the type column unless it is already in
                    ' ascending order.
                    If dgCalcVars.SortOrder <> SortOrder.Ascending Then
                        dgCalcVars.Sort(dgCalcVars.Columns(c_CalcVars_Type), System.ComponentModel.ListSortDirection.Ascending)
                    End If
                    UpdateCalcVarsDisplay()
                End If
                ' Any click on a data row that reaches this point marks the config unsaved,
                ' including clicks on columns other than Delete and Edit.
                bConfigFileSaved = False
            End If
        End If
    End Sub

End Class
