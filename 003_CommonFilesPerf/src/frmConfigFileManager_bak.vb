' Backs the configuration editor's grids for calculated variables, manual-entry variables and the
' sail inventory. Each Add button follows the same path: it builds a filtered dictionary of
' existing performance variables, opens a modal dialog, takes the clPerfVariable the dialog
' returns, adds it to the grid, re-sorts by calculation order and regenerates the JSON. The sail
' inventory handlers edit rows in place, link sails to the crossover table file held in
' msConfigFileJson, and keep a per-sail colour cache for the colour column. When mbCancelLoop is
' set, most grid handlers return early, and lblProgressBar doubles as a description panel filled
' from each row's Tag.
Imports System.ComponentModel
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports System.IO
Imports CommonFilesPerf.PerformanceObjects

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While True, the click, double-click, tooltip, new-row and validation handlers below return
    ''' early or skip their work.
    ''' </summary>
    Private mbCancelLoop As Boolean
    ''' <summary>
    ''' Passed as the fourth argument to every LoadNamesToList call, so the name lists offered to
    ''' the dialogs depend on it.
    ''' </summary>
    Private mbConfigFileLoaded As Boolean
    ''' <summary>
    ''' Path of the crossover table file. The crossover handlers prompt the user to pick a table
    ''' first when it is empty or the file does not exist.
    ''' </summary>
    Private msConfigFileJson As String
    ''' <summary>
    ''' When True, the sail inventory colour column is painted from sSailCodesColor, and clicking
    ''' that column opens the colour picker.
    ''' </summary>
    Private mbTollsInDays As Boolean
    ''' <summary>
    ''' Each handler in this region that completes an edit sets this back to False.
    ''' </summary>
    Private mbVariableChanged As Boolean
    ''' <summary>
    ''' Colour per sail code name, filled lazily on first paint or click from the sail type's
    ''' colour. It falls back to blue when the lookup throws, and the user's choice from the colour
    ''' dialog overwrites the entry.
    ''' </summary>
    Private sSailCodesColor As Dictionary(Of String, System.Drawing.Color)


#Region " Load/Setup/Save/Send "

    'Handler for DataGridView Cell Formatting
    '  add icons to delete and convert columns
    Private Sub dgCalcVars_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgCalcVars.CellFormatting

        'Exit if row is header
        If e.RowIndex < 0 Then Exit Sub

        'add under delete variable buttons
        If dgCalcVars.Columns(e.ColumnIndex).Name = gsDeleteColumnName Then
            ' The image list key must equal the column name, because the cell value is swapped for
            ' the image stored under that key.
            e.Value = iml16.Images(gsDeleteColumnName)
        End If
        If dgCalcVars.Columns(e.ColumnIndex).Name = msConvertinColumnName Then
            ' The convert column uses the same rule, with its image keyed by the convert column's
            ' name.
            e.Value = iml16.Images(msConvertinColumnName)
        End If


    End Sub
    'Handler for DataGridView Data Error
    '  Add messaging
    Private Sub dgCalcVars_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgCalcVars.DataError

        'log error and "Process"
        Dim s As String
        ' The message names the variable from the row's Name cell and the field from the column
        ' header text.
        s = "Error pertains to variable " & Me.dgCalcVars.Rows(e.RowIndex).Cells(msNameColumnName).Value.ToString & " and field " & Me.dgCalcVars.Columns(e.ColumnIndex).HeaderText & "."
        s = s & vbNewLine & e.Exception.Message
        ' The error is only logged (tmeErrorLogOnly), and handling the event stops the grid's
        ' default error dialog from appearing.
        Me.moErrorHandling.Message(s, clErrorHandling.MessageTypeEnum.tmeErrorLogOnly)

    End Sub

    'Handler for DataGridView Tooltip
    Private Sub dgCalcVars_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs) Handles dgCalcVars.CellToolTipTextNeeded
        ' The description label is cleared on every tooltip request, so text from a previously
        ' hovered row does not linger over a row without a Tag.
        lblProgressBar.Text = ""
        ' The new-row placeholder and the row-header column get no tooltip.
        If mbCancelLoop Or e.RowIndex = dgCalcVars.NewRowIndex Or e.ColumnIndex < 0 Then Exit Sub
        If dgCalcVars.Columns(e.ColumnIndex).Name = gsDeleteColumnName Then
            e.ToolTipText = "Click to delete variable."
        Else
            If e.RowIndex = -1 Then
                lblProgressBar.Text = ""
            ElseIf Me.dgCalcVars.Rows(e.RowIndex).Tag = "" Then
                Select Case dgCalcVars.Columns(e.ColumnIndex).Name
                    Case msNameColumnName
                        ' Each help string is a format string whose {0} becomes vbNewLine, so the
                        ' text controls where the line break falls.
                        e.ToolTipText = String.Format(msREQUIRED, vbNewLine)
                    Case msSailTypeColumnName
                        e.ToolTipText = String.Format(msREQUIRED_IF, vbNewLine)
                    ' Empty Case: these two columns get no tooltip.
                    Case msPerformanceVariableColumnName, msSailCodeFieldColumnName
                    Case msMultipleEntriesMethodColumnName
                        ' The multiple-entries help is followed by the applies-to and required-if
                        ' text, formatted together with the line break.
                        e.ToolTipText = msPARAM_MULTIPLE_ENTRIES_METHOD & String.Format(msAPPLIES_TO & msREQUIRED_IF, vbNewLine)
                End Select
            Else
                ' The Tag holds the row's description. It is shown as the tooltip and mirrored
                ' line by line in lblProgressBar.
                e.ToolTipText = dgCalcVars.Rows(e.RowIndex).Tag
                ' Splitting on vbNewLine and rejoining adds a trailing break. For example, a Tag
                ' of "A", newline, "B" gives label text "A", newline, "B", newline.
                Dim arySplitString() As String = Split(dgCalcVars.Rows(e.RowIndex).Tag, vbNewLine)
                lblProgressBar.Text = ""
                ' Only this branch makes the label visible, so it stays visible after the text is
                ' cleared.
                lblProgressBar.Visible = True
                For i = 0 To UBound(arySplitString)
                    lblProgressBar.Text = lblProgressBar.Text & arySplitString(i) & vbNewLine
                Next i
            End If

        End If
    End Sub

    'Handler for DataGridView MouseLeave
    'clear progress text
    Private Sub dgCalcVars_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgCalcVars.MouseLeave
        ' Clears the description panel filled by the tooltip handler once the pointer leaves the
        ' grid.
        lblProgressBar.Text = ""
    End Sub

    ''' <summary>
    ''' Returns one more than the largest numeric calculation order among real rows, never less than
    ''' 4. Example: orders 2, 7 and 5 give 8; orders 1 and 2 give 4; an empty grid gives 4.
    ''' </summary>
    Private Function GetNextCalculationOrder() As Integer

        Dim iNewCalcOrder As Integer = 4
        If dgCalcVars.RowCount = 0 Then Return iNewCalcOrder
        For Each dgRow As System.Windows.Forms.DataGridViewRow In dgCalcVars.Rows
            ' The new-row placeholder is skipped so its empty cell is not read.
            If dgRow.Index <> dgCalcVars.NewRowIndex Then
                ' DBNull and non-numeric cells are ignored rather than failing.
                If Not IsDBNull(dgRow.Cells(msCalculationOrderColumnName).Value) Then
                    If IsNumeric(dgRow.Cells(msCalculationOrderColumnName).Value.ToString) Then
                        ' The cell text is converted numerically before adding 1, so "7" becomes
                        ' 8.
                        iNewCalcOrder = Math.Max(iNewCalcOrder, dgRow.Cells(msCalculationOrderColumnName).Value.ToString + 1)
                    End If
                End If
            End If
        Next dgRow
        Return iNewCalcOrder

    End Function


    'Add Calculated / Average / Derivative Variable
    Private Sub btnC_AddAvg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnC_AddCalcVar.Click, btnC_AddAvgVar.Click

        Dim dlgAddAvgVar As dlgAddCalculatedVariable

        ' Only numeric variables whose names appear in the loaded name list are offered as inputs
        ' to the formula or average dialog.
        Dim dictAllPerfVar As New Dictionary(Of String, clPerfVariable)

        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary(True)
        ' The handler does nothing and shows no message when no performance variables are loaded.
        If dictPerfVarType.dcPerfVars.Count = 0 Then Exit Sub
        Dim lstSource As List(Of String) = LoadNamesToList(False, True, True, mbConfigFileLoaded, False, True, False, False)
        For Each ss As String In lstSource
            If dictPerfVarType.dcPerfVars.ContainsKey(ss) Then
                If dictPerfVarType.dcPerfVars(ss).IsNumeric Then
                    dictAllPerfVar.Add(ss, dictPerfVarType.dcPerfVars(ss))
                End If
            End If
        Next
        dlgAddAvgVar = New dlgAddCalculatedVariable
        ' The variable kind depends on which button raised the event: Formula by default, Average
        ' for btnC_AddAvgVar, and Derivative when the sender is btnC_AddDerivVar.
        Dim varType As PerformanceObjects.CalculatedPerfVarType = PerformanceObjects.CalculatedPerfVarType.Formula
        If sender Is btnC_AddAvgVar Then varType = PerformanceObjects.CalculatedPerfVarType.Average
        If sender Is btnC_AddDerivVar Then varType = PerformanceObjects.CalculatedPerfVarType.Derivative
        dlgAddAvgVar.Initialize(dictAllPerfVar, varType, True)
        ' Pre-setting the calculation order places the new variable after every existing one.
        dlgAddAvgVar.CalculationOrder = GetNextCalculationOrder()
        ' On Cancel the dialog is disposed and the grid is left untouched.
        If dlgAddAvgVar.ShowDialog = DialogResult.Cancel Then
            dlgAddAvgVar.Dispose()
            Exit Sub
        End If
        ' The result is read before Dispose because it comes from the dialog object.
        Dim clPerfVar As clPerfVariable = dlgAddAvgVar.PerfVariable
        dlgAddAvgVar.Dispose()

        Dim msg As String = ""
        ' A failed add is reported through the error handler, but the sort and JSON rebuild still
        ' run.
        If Not AddToCalcVarGrid(clPerfVar, msg) Then moErrorHandling.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)
        ' The grid is re-sorted ascending by calculation order only when it is not already
        ' ascending, so the new row lands in its ordered place.
        If dgCalcVars.SortOrder <> System.Windows.Forms.SortOrder.Ascending Then
            dgCalcVars.Sort(dgCalcVars.Columns(msCalculationOrderColumnName), System.ComponentModel.ListSortDirection.Ascending)
        End If
        ' The calculated-variable JSON is rebuilt after the row is added and the grid sorted.
        Dim s As String = CreateCalcVarJSON()
        mbVariableChanged = False
    End Sub

    ''' <summary>
    ''' Follows the same flow as the formula and average handler, for discretized variables. The
    ''' dialog also gets a second name list loaded with different flags.
    ''' </summary>
    Private Sub btnC_AddDiscretizedVar_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim dictAllPerfVar As New Dictionary(Of String, clPerfVariable)

        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary(True)
        If dictPerfVarType.dcPerfVars.Count = 0 Then Exit Sub
        Dim lstSourceText As List(Of String) = LoadNamesToList(False, True, True, mbConfigFileLoaded, False, True, False, False)
        Dim lstDestText As List(Of String) = LoadNamesToList(True, True, True, mbConfigFileLoaded, True, True, True, True)
        For Each ss As String In lstSourceText
            If dictPerfVarType.dcPerfVars.ContainsKey(ss) Then
                If dictPerfVarType.dcPerfVars(ss).IsNumeric Then
                    dictAllPerfVar.Add(ss, dictPerfVarType.dcPerfVars(ss))
                End If
            End If
        Next
        ' The dialog receives the numeric input variables, the second name list and this form's
        ' icon, and is centred over the form.
        Dim dlgAddDisc As New dlgAddDiscretizedVariable(dictAllPerfVar, lstDestText, Me.Icon)
        dlgAddDisc.StartPosition = FormStartPosition.CenterParent
        If dlgAddDisc.ShowDialog = DialogResult.Cancel Then
            dlgAddDisc.Dispose()
            Exit Sub
        End If
        ' ToPerfVar converts the dialog's own variable object into the clPerfVariable the grid
        ' accepts.
        Dim clPerfVar As clPerfVariable = dlgAddDisc.PerfVariable.ToPerfVar
        dlgAddDisc.Dispose()

        Dim msg As String = ""
        If Not AddToCalcVarGrid(clPerfVar, msg) Then moErrorHandling.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)
        If dgCalcVars.SortOrder <> System.Windows.Forms.SortOrder.Ascending Then
            dgCalcVars.Sort(dgCalcVars.Columns(msCalculationOrderColumnName), System.ComponentModel.ListSortDirection.Ascending)
        End If
        Dim s As String = CreateCalcVarJSON()
        mbVariableChanged = False

    End Sub


    'Add Variable from Table button
    Private Sub btnC_AddTableVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnC_AddTableVar.Click


        Dim dictAllPerfVarType As New Dictionary(Of String, clPerfVariable)

        ' No numeric filter is applied here. Every loaded variable whose name is in the list is
        ' offered to the table dialog.
        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary()
        If dictPerfVarType.dcPerfVars.Count = 0 Then Exit Sub
        Dim lstSourceText As List(Of String) = LoadNamesToList(False, True, False, mbConfigFileLoaded, False, True, False, False)
        For Each ss As String In lstSourceText
            If dictPerfVarType.dcPerfVars.ContainsKey(ss) Then
                dictAllPerfVarType.Add(ss, dictPerfVarType.dcPerfVars(ss))
            End If
        Next

        Dim dlgRead As New dlgAddVariableFromTable
        ' The folder text box supplies the dialog's starting folder.
        dlgRead.Initialize(dictAllPerfVarType, txtTableVarDir.Text, True, moErrorHandling)
        dlgRead.CalculationOrder = GetNextCalculationOrder()
        If dlgRead.ShowDialog = DialogResult.Cancel Then
            dlgRead.Dispose()
            Exit Sub
        End If
        ' The folder used in the dialog is written back, so the next table import starts there.
        txtTableVarDir.Text = dlgRead.DefaultFolder
        Dim perfVar As clPerfVariable = dlgRead.PerfVariable
        dlgRead.Dispose()
        Dim msg As String = ""
        If Not AddToCalcVarGrid(perfVar, msg) Then moErrorHandling.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)
        If dgCalcVars.SortOrder <> System.Windows.Forms.SortOrder.Ascending Then
            dgCalcVars.Sort(dgCalcVars.Columns(msCalculationOrderColumnName), System.ComponentModel.ListSortDirection.Ascending)
        End If
        CreateCalcVarJSON()
        mbVariableChanged = False
    End Sub
    'Add Variable from Crossover Table button
    Private Sub btnC_AddCrossoverVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnC_AddCrossoverVar.Click

        ' A crossover variable needs an existing crossover table file. Otherwise the user may pick
        ' one. If the pick succeeds, the master table editor opens and the flow continues;
        ' declining or a failed pick ends the handler.
        If msConfigFileJson = "" OrElse Not System.IO.File.Exists(msConfigFileJson) Then
            If MsgBox("Existing Crossover table has not been provided.  Would you like to pick a Crossover table?" _
                      , MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Crossover Table") = MsgBoxResult.Yes Then
                If Me.SetAsXOTable() Then
                    Me.EditMasterTable()
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        Dim dictAllPerfVarType As New Dictionary(Of String, clPerfVariable)

        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary()
        If dictPerfVarType.dcPerfVars.Count = 0 Then Exit Sub
        ' The variable dictionary is only used for the empty check here. The dialog gets the name
        ' list itself.
        Dim lstSourceText As List(Of String) = LoadNamesToList(True, True, False, mbConfigFileLoaded, False, True, False, True)

        Dim dlgRead As New dlgAddVariableFromCrossover

        ' The dialog reads the crossover table from msConfigFileJson and also gets the config
        ' folder path and the candidate names.
        dlgRead.Initialize(msConfigFileJson, txtConfigFileDir.Text, lstSourceText, False)

        If dlgRead.ShowDialog = DialogResult.Cancel Then
            dlgRead.Dispose()
            Exit Sub
        End If
        Dim perfVar As clPerfVariable = dlgRead.PerfVariable()

        dlgRead.Dispose()
        Dim msg As String = ""
        If Not AddToCalcVarGrid(perfVar, msg) Then moErrorHandling.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)
        If dgCalcVars.SortOrder <> System.Windows.Forms.SortOrder.Ascending Then
            dgCalcVars.Sort(dgCalcVars.Columns(msCalculationOrderColumnName), System.ComponentModel.ListSortDirection.Ascending)
        End If
        Dim s As String = CreateCalcVarJSON()
        mbVariableChanged = False

    End Sub

    'Add or update a Manual Entry variable
    Private Sub AddUpdateManualEntry(ByVal sName As String)

        ' When sName matches an existing variable, the dialog opens in update mode prefilled with
        ' it. Otherwise it opens as a new entry. Both modes get all variable names in alphabetical
        ' order.
        Dim perfVarNew As clPerfVariable = Nothing
        Dim perfVarExisting As clPerfVariable = Nothing

        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary()
        ' Nothing happens when no performance variables are loaded.
        If dictPerfVarType.dcPerfVars.Count = 0 Then
            Exit Sub
        Else
            If dictPerfVarType.dcPerfVars.ContainsKey(sName) Then perfVarExisting = dictPerfVarType.dcPerfVars(sName)
        End If

        Dim asArrayNames() As String = PerfUtilities.GetPerfVarKeysAlphabetical(dictPerfVarType.dcPerfVars)
        Dim dlgAddManEnt As New dlgAddManualEntryVariable

        If IsNothing(perfVarExisting) Then
            dlgAddManEnt.InitializeNew(asArrayNames)
            If dlgAddManEnt.ShowDialog = DialogResult.Cancel Then
                dlgAddManEnt.Dispose()
                Exit Sub
            End If
        Else
            dlgAddManEnt.InitializeUpdate(perfVarExisting, asArrayNames)
            If dlgAddManEnt.ShowDialog = DialogResult.Cancel Then
                dlgAddManEnt.Dispose()
                Exit Sub
            End If
        End If
        ' The flag is reset only after the user confirms the dialog. Cancel exits earlier.
        mbVariableChanged = False
        perfVarNew = dlgAddManEnt.PerfVariable
        dlgAddManEnt.Dispose()

        ' When updating, the old row for the existing name is removed from dtOtherVars before the
        ' new variable is added, so an edited or renamed variable does not appear twice.
        If dtOtherVars.Rows.Count > 0 AndAlso Not IsNothing(perfVarExisting) Then
            Dim foundRow As DataRow
            For Each dr As DataRow In dtOtherVars.Rows
                If dr(msNameColumnName) = perfVarExisting.Name Then
                    foundRow = dr
                    ' Exit For must follow Remove, because continuing the For Each over the
                    ' table's rows after removing one would break the enumeration.
                    dtOtherVars.Rows.Remove(foundRow)
                    Exit For
                End If
            Next dr
        End If

        Dim msg As String = ""
        If Not AddToManEntryGrid(perfVarNew, msg) Then moErrorHandling.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)

    End Sub

    'Handler for Manual Entry DataGridView Cell Double Click - edit variable
    Private Sub dgManualEntryVars_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgManualEntryVars.CellDoubleClick
        ' Double-clicks on header cells and on the first two columns (index 0 and 1) are ignored.
        If e.RowIndex < 0 Or e.ColumnIndex < 2 Or mbCancelLoop Then Exit Sub
        Dim sName As String = Me.dgManualEntryVars.Rows(e.RowIndex).Cells(msNameColumnName).Value.ToString
        AddUpdateManualEntry(sName)
        ' After the edit, the other-variables table is rebuilt so it matches the grid.
        UpateManEntryOtherVariablesDataTable()
    End Sub
    'Handler for Manual Entry DataGridView Cell Click on Delete and Convert columns
    Private Sub dgManualEntryVars_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgManualEntryVars.CellClick

        If e.RowIndex < 0 Or mbCancelLoop Then Exit Sub

        ' Clicks on the new-row placeholder do nothing.
        If e.RowIndex = dgManualEntryVars.NewRowIndex Then
        Else
            Dim sName As String = Me.dgManualEntryVars.Rows(e.RowIndex).Cells(msNameColumnName).Value.ToString
            If dgManualEntryVars.Columns(e.ColumnIndex).Name = gsDeleteColumnName Then
                ' Answering No leaves the row in place.
                If MsgBox("Are you sure you want to delete variable " & sName & " from the list?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Delete perf variable") = MsgBoxResult.No Then Exit Sub
                dgManualEntryVars.Rows.Remove(dgManualEntryVars.Rows(e.RowIndex))
            ElseIf dgManualEntryVars.Columns(e.ColumnIndex).Name = msConvertinColumnName Then
                ' Clicking the convert column opens the same edit dialog as a double-click, then
                ' refreshes the other-variables table.
                AddUpdateManualEntry(sName)
                Dim su As String = UpateManEntryOtherVariablesDataTable()
            End If
            mbVariableChanged = False
        End If
    End Sub
    'Handler for Manual Entry DataGridView Cell Formatting
    '  add icons
    Private Sub dgManualEntryVars_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgManualEntryVars.CellFormatting

        'exit if header row
        If e.RowIndex < 0 Then Exit Sub
        'add under edit and delete variable buttons
        If dgManualEntryVars.Columns(e.ColumnIndex).Name = msConvertinColumnName Then
            ' As in the calculated grid, the image list key must match the column name.
            e.Value = iml16.Images(msConvertinColumnName)
        End If
        If dgManualEntryVars.Columns(e.ColumnIndex).Name = gsDeleteColumnName Then
            e.Value = iml16.Images(gsDeleteColumnName)
        End If


    End Sub
    'Handler for Manual Entry DataGridView Data Error
    '  Add messaging
    Private Sub dgManualEntryVars_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgManualEntryVars.DataError

        'log error and "Process"
        Dim s As String = ("Error pertains to variable " & dgManualEntryVars.Rows(e.RowIndex).Cells(msNameColumnName).Value.ToString & " and field " & dgManualEntryVars.Columns(e.ColumnIndex).HeaderText) & "."
        ' The row's variable name and the column header give context in the log. The error is
        ' logged without a user message.
        s = s & vbNewLine & e.Exception.Message
        Me.moErrorHandling.Message(s, clErrorHandling.MessageTypeEnum.tmeErrorLogOnly)

    End Sub

    'Handler for Manual Entry DataGridView MouseLeave
    Private Sub dgManualEntryVars_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgManualEntryVars.MouseLeave
        lblProgressBar.Text = ""
    End Sub

    'Handler for Manual Entry DataGridView Tooltip
    Private Sub dgManualEntryVars_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs) Handles dgManualEntryVars.CellToolTipTextNeeded
        ' The row-header column exits before the label is cleared.
        If e.ColumnIndex = -1 Then Exit Sub
        lblProgressBar.Text = ""
        If mbCancelLoop Or e.RowIndex < 0 Then Exit Sub
        If dgManualEntryVars.Columns(e.ColumnIndex).Name = gsDeleteColumnName Then
            e.ToolTipText = "Click to delete variable."
        ElseIf dgManualEntryVars.Columns(e.ColumnIndex).Name = msDescriptionColumnName And dgManualEntryVars.Rows(e.RowIndex).Cells(msSailTypeColumnName).Value.ToString = msVariableUserInput Then
            e.ToolTipText = dgManualEntryVars.Rows(e.RowIndex).Cells(msDescriptionColumnName).Value.ToString.Replace(gs_LIST_DELIM, vbNewLine)
        Else
            If e.RowIndex = -1 Or e.RowIndex = dgManualEntryVars.NewRowIndex Then
                lblProgressBar.Text = ""
            ElseIf dgManualEntryVars.Rows(e.RowIndex).Tag = "" Then
                e.ToolTipText = ""
                lblProgressBar.Text = ""
            Else
                ' As in the calculated grid, the Tag is shown as the tooltip and copied line by
                ' line into the label.
                e.ToolTipText = dgManualEntryVars.Rows(e.RowIndex).Tag
                Dim arySplitString() As String = Split(dgManualEntryVars.Rows(e.RowIndex).Tag, vbNewLine)
                lblProgressBar.Text = ""
                For i = 0 To UBound(arySplitString)
                    lblProgressBar.Text = lblProgressBar.Text & arySplitString(i) & vbNewLine
                Next i
            End If
        End If
    End Sub

    'Add new Manual Entry variable
    Private Sub btnME_AddNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnME_AddNew.Click

        Dim dictAllPerfVarType As New Dictionary(Of String, clPerfVariable)

        Dim dictPerfVarType As PerformanceObjects.clPerfVarSettings = LoadPerfVarDictionary()
        Dim asArrayNames() As String = Nothing
        ' With no loaded variables the names array stays Nothing, but unlike the other Add
        ' handlers the dialog still opens.
        If dictPerfVarType.dcPerfVars.Count > 0 Then asArrayNames = PerfUtilities.GetPerfVarKeysAlphabetical(dictPerfVarType.dcPerfVars)

        Dim dlgAddManEnt As New dlgAddManualEntryVariable
        dlgAddManEnt.InitializeNew(asArrayNames)
        If dlgAddManEnt.ShowDialog = DialogResult.Cancel Then
            dlgAddManEnt.Dispose()
            Exit Sub
        End If

        Dim perfVar As clPerfVariable = dlgAddManEnt.PerfVariable
        dlgAddManEnt.Dispose()

        Dim msg As String = ""
        ' A failed add is reported, and the other-variables table is rebuilt either way.
        If Not AddToManEntryGrid(perfVar, msg) Then moErrorHandling.Message(msg, clErrorHandling.MessageTypeEnum.tmeError)
        Dim s As String = UpateManEntryOtherVariablesDataTable()
        mbVariableChanged = False

    End Sub

    'Handler for SailInventory DataGridView Cell Click for icons (delete)
    Private Sub dgSailInventory_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgSailInventory.CellClick
        ' Header cells, the row-header column, the new-row placeholder and clicks made while
        ' mbCancelLoop is set are ignored.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Or mbCancelLoop Or e.RowIndex = dgSailInventory.NewRowIndex Then Exit Sub
        If dgSailInventory.Columns(e.ColumnIndex).Name = gsDeleteColumnName Then
            ' Deleting a sail needs confirmation. No leaves the row and skips the change flags
            ' below.
            If MsgBox("Are you sure you want to delete variable " & dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value & " from the list?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Delete sail code") = MsgBoxResult.No Then Exit Sub
            dgSailInventory.Rows.Remove(dgSailInventory.Rows(e.RowIndex))
            mbVariableChanged = False
        ElseIf dgSailInventory.Columns(e.ColumnIndex).Name = msCrossoverDesignationColumnName Then

            ' The same crossover table prompt as the Add Crossover button. A crossover association
            ' cannot be edited without an existing table file.
            If msConfigFileJson = "" OrElse Not System.IO.File.Exists(msConfigFileJson) Then
                If MsgBox("Existing Crossover table has not been provided.  Would you like to pick a Crossover table?" _
                          , MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Crossover Table") = MsgBoxResult.Yes Then
                    If Me.SetAsXOTable() Then
                        Me.EditMasterTable()
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If

            ' The dialog gets the sail name and the crossover table path.
            Dim dlgSCA As New dlgSailCrossoverAssociation(CStr(dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value), msConfigFileJson)
            If dlgSCA.ShowDialog = DialogResult.Cancel Then
                dlgSCA.Dispose()
                Exit Sub
            End If
            ' The association is a comma-separated string. For example, "A,B" becomes tokens
            ' {"A","B"}, and an empty association passes Nothing.
            dgSailInventory.Rows(e.RowIndex).Cells(msCrossoverDesignationColumnName).Value = dlgSCA.CrossoverAssociation
            Dim asTokens() As String = Nothing
            If dlgSCA.CrossoverAssociation <> "" Then asTokens = Split(dlgSCA.CrossoverAssociation, ",")
            Dim errMsg As String = ""
            ' The crossover table file is updated for this sail straight away. A failure is shown,
            ' but the cell keeps the new value.
            If Not CommonFilesUtil.modCrossoverUtilities.UpdateXOSailAssociation_XMLFile(msConfigFileJson, CStr(dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value), asTokens, errMsg) Then moErrorHandling.Message("Error updating XO table json: " & errMsg, clErrorHandling.MessageTypeEnum.tmeError)
        ElseIf mbTollsInDays AndAlso dgSailInventory.Columns(e.ColumnIndex).Name = MST_SAILCODECOLOUR Then
            'select the sail code cell instead of the colour cell
            dgSailInventory.Rows(e.RowIndex).Cells(MST_SAILCODECOLOUR).Selected = False
            ' Selection moves to the name cell so the colour cell is not drawn with the selection
            ' highlight over its background colour.
            dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Selected = True

            If IsDBNull(dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName)) Then Exit Sub


            Dim sSail As String = dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value.ToString
            ' Same lazy fill as in CellPainting. It uses the sail type's colour, or blue when the
            ' lookup throws, for example when the type has no entry.
            If sSailCodesColor.ContainsKey(sSail) = False Then
                Try
                    sSailCodesColor.Add(sSail, PerfUtilities.SailTypeToColour()(CStr(dgSailInventory.Rows(e.RowIndex).Cells(msSailTypeColumnName).Value)))
                Catch ex As Exception
                    sSailCodesColor.Add(sSail, System.Drawing.Color.Blue)
                End Try
            End If
            ' The picker opens at the current colour. Cancel leaves the cache unchanged.
            dlgSailCodeColour.Color = sSailCodesColor(sSail)
            If dlgSailCodeColour.ShowDialog = DialogResult.Cancel Then Exit Sub
            sSailCodesColor(sSail) = dlgSailCodeColour.Color

            ' Deselecting, invalidating the cell and row, then reselecting forces a repaint so the
            ' new colour appears at once.
            dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Selected = False
            dgSailInventory.InvalidateCell(e.ColumnIndex, e.RowIndex)
            dgSailInventory.InvalidateRow(e.RowIndex)
            dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Selected = True

            mbVariableChanged = False

        Else
            ' Any other column resets the row's background to the window colour, except the colour
            ' column, which is matched by header text.
            For Each c As System.Windows.Forms.DataGridViewCell In dgSailInventory.Rows(e.RowIndex).Cells
                If dgSailInventory.Columns(c.ColumnIndex).HeaderText <> MST_SAILCODECOLOUR Then c.Style.BackColor = System.Drawing.SystemColors.Window
            Next
        End If
        ' Every path that reaches here marks the sails as changed. Early exits such as Cancel or
        ' No skip it.
        SailsChanged = True
        mbVariableChanged = False

    End Sub

    'Handler for SailInventory DataGridView Cell Paint for sail colour
    '  this is for sails where there is a crossover that forces manual entry.  Keep sail colour coding.
    Private Sub dgSailInventory_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgSailInventory.CellPainting
        ' Only active when mbTollsInDays is set. Painting column index 3 sets the colour column's
        ' background from the cache.
        If mbTollsInDays Then
            If e.RowIndex = -1 Or e.ColumnIndex <> 3 Then Exit Sub
            ' Rows whose name is DBNull or Nothing get no colour and no cache entry.
            If IsDBNull(dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value) = False AndAlso IsNothing(dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value) = False Then
                Dim sSail As String = dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value.ToString
                If sSailCodesColor.ContainsKey(sSail) = False Then
                    Try
                        sSailCodesColor.Add(sSail, PerfUtilities.SailTypeToColour()(CStr(dgSailInventory.Rows(e.RowIndex).Cells(msSailTypeColumnName).Value)))
                    Catch ex As Exception
                        sSailCodesColor.Add(sSail, System.Drawing.Color.Blue)
                    End Try
                End If
                ' The cached colour is applied as the cell style's back colour, which the grid
                ' draws on later paints.
                dgSailInventory.Rows(e.RowIndex).Cells(MST_SAILCODECOLOUR).Style.BackColor = (sSailCodesColor(sSail))

            End If
        End If
    End Sub


    'Handler for SailInventory DataGridView Cell Formatting
    Private Sub dgSailInventory_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgSailInventory.CellFormatting

        If e.RowIndex < 0 Then Exit Sub
        'add delete button to Delete Column
        If dgSailInventory.Columns(e.ColumnIndex).Name = gsDeleteColumnName Then
            ' The delete column shows the image stored under the delete column's name.
            e.Value = iml16.Images(gsDeleteColumnName)
        End If

    End Sub
    'Handler for SailInventory DataGridView New Row - fill in "new" with defaults
    Private Sub dgSailInventory_NewRowNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgSailInventory.NewRowNeeded
        ' A new row starts with empty name and type and the default combined crossover value.
        e.Row.Cells(msNameColumnName).Value = ""
        e.Row.Cells(msSailTypeColumnName).Value = ""
        e.Row.Cells(msCrossoverColumnName).Value = msCrossoverDefaultCombined

        If Not mbCancelLoop Then mbVariableChanged = False

    End Sub
    'Handler for SailInventory DataGridView Cell Validated
    Private Sub dgSailInventory_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgSailInventory.CellValidated
        If Not mbCancelLoop Then
            If e.RowIndex < 0 Then Exit Sub
            If e.RowIndex = dgSailInventory.NewRowIndex Then Exit Sub
            ' After an edit, DBNull cells are replaced with "" or the crossover default so later
            ' code reading these cells sees values.
            If IsDBNull(dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value) Then dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value = ""
            If IsDBNull(dgSailInventory.Rows(e.RowIndex).Cells(msSailTypeColumnName).Value) Then dgSailInventory.Rows(e.RowIndex).Cells(msSailTypeColumnName).Value = ""
            If IsDBNull(dgSailInventory.Rows(e.RowIndex).Cells(msCrossoverColumnName).Value) Then dgSailInventory.Rows(e.RowIndex).Cells(msCrossoverColumnName).Value = msCrossoverDefaultCombined

            ' The sail inventory JSON is rebuilt after every validated cell edit outside a bulk
            ' loop.
            Dim s As String = CreateSailInventoryJSON()
        End If
    End Sub
    'Handler for SailInventory DataGridView Data Error - for DataError
    '  Add message
    Private Sub dgSailInventory_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgSailInventory.DataError

        ' Only the sail name is included, not the field, and the error is logged without a user
        ' message.
        Dim s As String = "Error pertains to sail " & dgSailInventory.Rows(e.RowIndex).Cells(msNameColumnName).Value.ToString & "."
        s = s & vbNewLine & e.Exception.Message
        Me.moErrorHandling.Message(s, clErrorHandling.MessageTypeEnum.tmeErrorLogOnly)

    End Sub
    'Handler for SailInventory DataGridView MouseLeave - used for descriptions
    Private Sub dgSailInventory_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSailInventory.MouseLeave
        ' Clears the description panel when the pointer leaves the sail grid.
        lblProgressBar.Text = ""
    End Sub

#End Region


End Class
