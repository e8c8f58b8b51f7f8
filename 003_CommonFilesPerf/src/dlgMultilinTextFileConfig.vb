' Lets the user choose which columns of a comma-separated text file hold up to five predictive
' variables and one output variable. The constructor loads the file into a DataTable bound to the
' grid and restores earlier choices by matching label text in row 0. Each time a selection
' changes, the grid is recoloured, and OK closes the form only after validation passes. Callers
' then read the chosen labels through the public properties. Column numbers shown to the user are
' 1-based, so the code always subtracts 1 before indexing grid cells.
Imports CommonFilesPerf.PerformanceObjects

Public Class dlgMultilinTextFileConfig

#Region "Class Globals: "
    ''' <summary>
    ''' While True, the repaint in ResetColorRangesOnFileRegionSoTheyShowWhichAreInUse does nothing,
    ''' and the ValueChanged handlers skip their repaint.
    ''' </summary>
    Dim mbLoading As Boolean = True
    Dim mbOK As Boolean = False
    ''' <summary>
    ''' Holds the parsed file, one row per kept line, and is the grid's DataSource. GridFileTable
    ''' replaces it on each load.
    ''' </summary>
    Private _FileTable As DataTable
    ''' <summary>
    ''' Holds a Clone() of the settings passed to the constructor, or of a new instance when none is
    ''' given. Its saved labels preselect the columns.
    ''' </summary>
    Private mclUserMade As PerformanceObjects.clPerfVarFromTable
    ''' <summary>
    ''' Matches the five colours in _aColorsForCols and the controls numPredictiveVarCol0 to
    ''' numPredictiveVarCol4 and btnLabels_sel0 to btnLabels_sel4. The indexed properties look these
    ''' controls up by name, using this count as their bound.
    ''' </summary>
    Private _MaxCountPredictiveVars As Integer = 5
    ''' <summary>
    ''' Colour i marks the grid column chosen by predictor selector i, and the same colour is
    ''' applied to that selector's background.
    ''' </summary>
    Dim _aColorsForCols() As Drawing.Color = {Drawing.Color.PowderBlue, Drawing.Color.Pink, Drawing.Color.Aquamarine, Drawing.Color.PaleGreen, Drawing.Color.LemonChiffon}
    Dim _clrOutputVariable As Drawing.Color = Drawing.Color.PeachPuff
    ''' <summary>
    ''' Set after the first mouse move, so the repaint in dgFile_MouseMove happens only once.
    ''' </summary>
    Dim _bMoseMoveCalledAlready As Boolean = False

#End Region

#Region "Subs and Fxn"
    ''' <summary>
    ''' filePath is shown in the text box, and the file is parsed only when it is non-empty and
    ''' exists. A parse failure disables OK, shows the error text in place of the path, and returns
    ''' before any selector is set up.
    ''' </summary>
    Public Sub New(ByVal filePath As String, ByVal curPVFT_ As clPerfVarFromTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.txtFilePath.Text = filePath

        If IsNothing(curPVFT_) Then
            curPVFT_ = New clPerfVarFromTable()
        End If
        mclUserMade = curPVFT_.Clone()

        mbLoading = False

        Dim sStatus As String = ""
        If filePath = "" OrElse Not System.IO.File.Exists(filePath) OrElse ConfiguringTextFileForPerVar(filePath, sStatus) Then
            'continue
        Else
            Me.OK_Button.Enabled = False
            Me.txtFilePath.Text = sStatus
            Exit Sub
        End If
        ' The count is capped at the smaller of 5 and ColumnCount - 1, so one column is always
        ' left over for the output. For example, 3 columns allow 2 predictors and 10 columns allow
        ' 5.
        Me.numCountPredictiveVar.Maximum = Math.Min(_MaxCountPredictiveVars, Me.dgFile.ColumnCount - 1)
        ' Each predictor selector gets its colour, an upper bound equal to the column count so
        ' 1-based numbers fit, and the shared repaint handler.
        For i As Integer = 0 To _MaxCountPredictiveVars - 1
            DirectCast(Me.numPredictiveVarCol(i), UpDownBase).BackColor = _aColorsForCols(i)
            Me.numPredictiveVarCol(i).Maximum = Me.dgFile.ColumnCount
            AddHandler Me.numPredictiveVarCol(i).ValueChanged, AddressOf numPredictiveVarCol_SomeValueChanged
        Next
        DirectCast(Me.numOutputVarCol, UpDownBase).BackColor = Me._clrOutputVariable
        Me.numOutputVarCol.Maximum = Me.dgFile.ColumnCount
        AddHandler Me.numOutputVarCol.ValueChanged, AddressOf numPredictiveVarCol_SomeValueChanged

        If Not IsNothing(mclUserMade.PredictVarLabelsInFile) Then
            ' Clamps the saved label count to the selector's range. For example, 7 saved labels
            ' with Maximum 3 gives Min(7,5)=5, then Min(5,3)=3, then Max(Minimum,3)=3.
            Me.numCountPredictiveVar.Value = Math.Max(Me.numCountPredictiveVar.Minimum, Math.Min(CDec(Math.Min(mclUserMade.PredictVarLabelsInFile.Length, _MaxCountPredictiveVars)), Me.numCountPredictiveVar.Maximum))

            If Not IsNothing(mclUserMade.PredictVarLabelsInFile) Then
                If (Me.dgFile.RowCount > 0) Then
                    If (Me.dgFile.ColumnCount > 0) Then
                        'Set the columns for predict vars
                        For i As Integer = 0 To Math.Min(mclUserMade.PredictVarLabelsInFile.Length, _MaxCountPredictiveVars) - 1
                            For j As Integer = 0 To Me.dgFile.ColumnCount - 1
                                ' Row 0 holds the labels. A match sets selector i to the 1-based
                                ' column number j + 1, so a label found in column index 2 gives 3.
                                If Me.dgFile.Rows(0).Cells(j).Value.ToString() = mclUserMade.PredictVarLabelsInFile(i) Then
                                    ' Setting Value outside the selector's Minimum and Maximum
                                    ' throws. The empty Catch skips Exit For, so the search moves
                                    ' on to later columns.
                                    Try
                                        Me.numPredictiveVarCol(i).Value = CDec(j + 1)
                                        Exit For
                                    Catch ex As Exception
                                    End Try
                                End If
                            Next
                        Next
                    End If
                End If
            End If
        End If

        If Not mclUserMade.OutputVarLabelInFile = "" Then
            If (Me.dgFile.RowCount > 0) Then
                If (Me.dgFile.ColumnCount > 0) Then
                    'Set the output variable col
                    For j As Integer = 0 To Me.dgFile.ColumnCount - 1
                        ' Does the same label search for the output selector, with the same
                        ' swallowed out-of-range case.
                        If Me.dgFile.Rows(0).Cells(j).Value.ToString() = mclUserMade.OutputVarLabelInFile Then
                            Try
                                Me.numOutputVarCol.Value = CDec(j + 1)
                                Exit For
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                End If
            End If
        End If
        mbLoading = False
        ' Paints the grid once all selectors hold their restored values.
        ResetColorRangesOnFileRegionSoTheyShowWhichAreInUse()

        Dim sTmp As String = ""
        ' Clears the error provider as part of validation. The result is not shown at this point.
        Dim bOK As Boolean = ValidateSelectedPredictColsAndOutputCol(sTmp)

    End Sub
    ''' <summary>
    ''' Shows only the first numCountPredictiveVar selectors and buttons, then colours every cell of
    ''' the chosen columns and resets all other columns to the window colour.
    ''' </summary>
    Private Sub ResetColorRangesOnFileRegionSoTheyShowWhichAreInUse()
        If Not mbLoading Then
            For i As Integer = 0 To _MaxCountPredictiveVars - 1
                Me.numPredictiveVarCol(i).Visible = i < Me.numCountPredictiveVar.Value
                Me.btnLabels_sel(i).Visible = i < Me.numCountPredictiveVar.Value
            Next

            If Me.dgFile.RowCount = 0 OrElse _
    Me.dgFile.ColumnCount = 0 Then
                Exit Sub
            End If

            Dim dictColsAndColors As New Dictionary(Of Integer, System.Drawing.Color)
            ' Keys are 0-based column indexes. When two predictors share a column, the earlier
            ' predictor keeps its colour: selectors 1 and 2 both on column 3 give index 2
            ' PowderBlue only.
            For i As Integer = 0 To CInt(Math.Min(Me.numCountPredictiveVar.Value, 5) - 1)
                If dictColsAndColors.ContainsKey(Me.numPredictiveVarCol(i).Value - 1) Then
                    'skip
                Else
                    dictColsAndColors.Add(Me.numPredictiveVarCol(i).Value - 1, _aColorsForCols(i))
                End If

            Next
            ' The output colour is used only when no predictor already claims that column.
            If dictColsAndColors.ContainsKey(Me.numOutputVarCol.Value - 1) Then
                'skip
            Else
                dictColsAndColors.Add(Me.numOutputVarCol.Value - 1, Me._clrOutputVariable)
            End If

            For i As Integer = 0 To Me.dgFile.RowCount - 1
                For iCol As Integer = 0 To Me.dgFile.ColumnCount - 1
                    If dictColsAndColors.ContainsKey(iCol) Then
                        Me.dgFile.Rows(i).Cells(iCol).Style.BackColor = dictColsAndColors(iCol)
                    Else
                        Me.dgFile.Rows(i).Cells(iCol).Style.BackColor = System.Drawing.SystemColors.Window
                    End If
                Next
            Next


        End If
    End Sub
    ''' <summary>
    ''' Returns True only when every chosen column has a non-numeric, non-empty label in row 0 and
    ''' only numbers (or NoneEntry) in later rows. No column or label may be reused among the
    ''' predictors or between them and the output. The first problem found is described in sError.
    ''' </summary>
    Private Function ValidateSelectedPredictColsAndOutputCol(ByRef sError As String) As Boolean
        Me.epErrorProvider.Clear()
        sError = ""
        If dgFile.RowCount = 0 OrElse _
    dgFile.ColumnCount = 0 Then
            sError = "Problem with file or column selection"
            Return False
        End If

        Dim aColsSelectedAlready As New List(Of Integer)
        Dim aLabelsSelectedAlready As New List(Of String)
        'check the predictive cols:
        For i As Integer = 0 To Me.numCountPredictiveVar.Value - 1
            ' The label cell must be present, non-empty and not numeric, so a header like "Temp"
            ' passes and "12" fails.
            If IsDBNull(Me.dgFile.Rows(0).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1))) OrElse
    Me.dgFile.Rows(0).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1)).Value.ToString() = "" OrElse
    IsNumeric(Me.dgFile.Rows(0).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1)).Value.ToString()) Then
                sError = "Label is not valid (must be text, not number)."
                Return False
            Else
                ' Rows from the second down must parse as numbers. A blank or non-numeric cell is
                ' accepted only when its text equals NoneEntry.
                For iRowCntLines As Integer = 1 To Me.dgFile.RowCount - 1
                    If IsDBNull(Me.dgFile.Rows(iRowCntLines).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1))) OrElse
    Me.dgFile.Rows(iRowCntLines).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1)).Value.ToString() = "" OrElse
    Not IsNumeric(Me.dgFile.Rows(iRowCntLines).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1)).Value.ToString()) Then
                        'end of file (except for blank lines) (check only numbers for 2nd row down)
                        If Me.dgFile.Rows(iRowCntLines).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1)).Value.ToString() <> NoneEntry Then
                            sError = "Val for Label Var #" & Me.numPredictiveVarCol(i).Value &
                        " in line #" & (iRowCntLines + 1) & " is not valid (must be number)."
                            Return False
                        End If
                    End If
                Next
            End If
            ' Rejects the same column chosen for two predictors. Duplicate label text in different
            ' columns is rejected below.
            If aColsSelectedAlready.Contains(Me.numPredictiveVarCol(i).Value) Then
                sError = "Col #" & Me.numPredictiveVarCol(i).Value & " selected already as a predictive col."
                Return False
            Else
                aColsSelectedAlready.Add(Me.numPredictiveVarCol(i).Value)
            End If
            If aLabelsSelectedAlready.Contains(Me.dgFile.Rows(0).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1)).Value.ToString()) Then
                sError = "Label cell " & Me.dgFile.Rows(0).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1)).Value.ToString() & " selected already as a label for predictive col."
                Return False
            Else
                aLabelsSelectedAlready.Add(Me.dgFile.Rows(0).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1)).Value.ToString())
            End If

        Next
        'check the output col:
        If IsDBNull(Me.dgFile.Rows(0).Cells(CInt(Me.numOutputVarCol.Value - 1))) OrElse
    Me.dgFile.Rows(0).Cells(CInt(Me.numOutputVarCol.Value - 1)).Value.ToString() = "" OrElse
    IsNumeric(Me.dgFile.Rows(0).Cells(CInt(Me.numOutputVarCol.Value - 1)).Value.ToString()) Then
            sError = "Label is not valid (must be text, not number)."
            Return False
        Else
            For iRowCntLines As Integer = 1 To Me.dgFile.RowCount - 1
                If IsDBNull(Me.dgFile.Rows(iRowCntLines).Cells(CInt(Me.numOutputVarCol.Value - 1))) OrElse
    Me.dgFile.Rows(iRowCntLines).Cells(CInt(Me.numOutputVarCol.Value - 1)).Value.ToString() = "" OrElse
    Not IsNumeric(Me.dgFile.Rows(iRowCntLines).Cells(CInt(Me.numOutputVarCol.Value - 1)).Value.ToString()) Then
                    'end of file (except for blank lines) (check only numbers for 2nd row down)
                    If Me.dgFile.Rows(iRowCntLines).Cells(CInt(Me.numOutputVarCol.Value - 1)).Value.ToString() <> NoneEntry Then
                        sError = "Val for Output Var Col #" & Me.numOutputVarCol.Value &
                        " in line #" & (iRowCntLines + 1) & " is not valid (must be number)."
                        Return False
                    End If
                End If
            Next
        End If
        ' The output label and column must differ from every predictor's. The label check runs
        ' first, so a shared column reports the label message.
        If aLabelsSelectedAlready.Contains(Me.dgFile.Rows(0).Cells(CInt(Me.numOutputVarCol.Value - 1)).Value.ToString()) Then
            sError = "Output label cell " & Me.dgFile.Rows(0).Cells(CInt(Me.numOutputVarCol.Value - 1)).Value.ToString() & " selected already as a label for predictive col."
            Return False
        ElseIf aColsSelectedAlready.Contains(Me.numOutputVarCol.Value) Then
            sError = "Output Col #" & Me.numOutputVarCol.Value & " selected already as a predictive col."
            Return False
        End If
        Return sError = ""

    End Function

    ''' <summary>
    ''' Returns up to iMaxLinesToRead lines, trimmed to the number actually read. For example, a
    ''' 3-line file read with a limit of 10000 gives indexes 0 to 2. It returns Nothing for a limit
    ''' below 1, for an empty file, or on an error, and in the error case sError holds the exception
    ''' message.
    ''' </summary>
    Private Function AttemptToReadLinesOfTextFile(ByVal sPath As String, ByVal iMaxLinesToRead As Integer, ByVal sEncoding As System.Text.Encoding, ByRef sError As String) As String()
        sError = ""
        Dim sr As System.IO.StreamReader = Nothing
        Try
            If iMaxLinesToRead < 1 Then
                Return Nothing
            Else
                sr = New System.IO.StreamReader(sPath, sEncoding)

                Dim aReadLines(0 To iMaxLinesToRead - 1) As String
                Dim line As String
                Dim _iLastLineRead As Integer = -1
                line = sr.ReadLine()

                ' Stops at end of stream or once the array is full. A 12-line file with a limit of
                ' 10 yields only the first 10 lines.
                Do Until IsNothing(line) OrElse _iLastLineRead >= iMaxLinesToRead - 1
                    _iLastLineRead += 1
                    aReadLines(_iLastLineRead) = line
                    line = sr.ReadLine
                Loop
                sr.Close()
                If _iLastLineRead = -1 Then
                    Return Nothing
                Else
                    ReDim Preserve aReadLines(0 To _iLastLineRead)
                    Return aReadLines
                End If
            End If
        Catch ex As Exception
            Try
                If Not IsNothing(sr) Then
                    sr.Close()
                End If
            Catch ex2 As Exception
            End Try
            sError = ex.Message
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads up to 10000 ASCII lines, checks them, then fills _FileTable via GridFileTable. It
    ''' returns False with a message in sError on any failure. The existence check reads the text
    ''' box, which the constructor has set to the same path.
    ''' </summary>
    Private Function ConfiguringTextFileForPerVar(ByVal sPath As String, ByRef sError As String) As Boolean
        Try
            sError = ""
            epErrorProvider.Clear()
            If Not System.IO.File.Exists(Me.txtFilePath.Text) Then
                Throw New Exception(fMessageStrings.tErrFileNotFoundAtLocation)
            End If
            Dim aLines() As String = AttemptToReadLinesOfTextFile(sPath, 10000, System.Text.Encoding.ASCII, sError)
            If sError = "" Then
                If IsNothing(aLines) Then
                    sError = "Problem reading file: contents null"
                End If
            End If
            If sError <> "" Then
                sError = "Problem reading file: " & sError
                Return False
            End If

            'Alg:
            'Check that the longest row has at least 2 columns.
            'Check that all string entries are numeric (except the first row)
            'go thru the columns: read the variables for each column into the grid
            Dim iLongestRowLen As Integer = -1
            ' First pass: the widest comma-split row fixes the column count. Every non-empty field
            ' after row 0 must be numeric, so "1,,3" passes and "1,x,3" throws.
            For iRowCnt As Integer = 0 To UBound(aLines)
                Dim aWords() As String = Split(aLines(iRowCnt), ",")
                Dim iWordsThisLine As Integer = aWords.Length
                If iWordsThisLine > iLongestRowLen Then
                    iLongestRowLen = iWordsThisLine
                End If
                If iRowCnt > 0 Then 'row 0 can be text
                    For iChkJ As Integer = 0 To UBound(aWords)
                        If aWords(iChkJ) <> "" Then
                            If Not IsNumeric(aWords(iChkJ)) Then
                                Throw New Exception("Not all nonempty elements of rows (except first row) are numeric.")
                            End If
                        End If
                    Next
                End If
            Next
            ' At least two columns are required, leaving room for one predictor and one output.
            If iLongestRowLen < 2 Then
                Throw New Exception("Value for longest row must be >= 2.")
            End If

            Call GridFileTable(iLongestRowLen)

            ' Second pass: lines whose first field is empty, such as blank lines, are not added.
            ' Field j-1 goes into the column named with prefix tFile_ColN and suffix j.
            For iRowCnt As Integer = 0 To UBound(aLines)
                Dim aWords() As String = Split(aLines(iRowCnt), ",")
                If Not IsNothing(aWords) Then
                    If Not IsNothing(aWords(0)) AndAlso aWords(0) <> "" Then
                        Try
                            Dim newrowTmp As DataRow = _FileTable.NewRow()
                            For j As Integer = 1 To Math.Min(aWords.Length, iLongestRowLen)
                                newrowTmp(CStr(fMessageStrings.tFile_ColN) + j.ToString()) = aWords(j - 1)
                            Next
                            _FileTable.Rows.Add(newrowTmp)
                        Catch ex As Exception
                            Stop
                        End Try
                    End If
                End If
            Next
            Threading.Thread.Sleep(200)
            Return True
        Catch ex As Exception
            Try
                FileClose(1)
            Catch ex4 As Exception

            End Try
            sError = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Replaces _FileTable with iLastCol empty columns. Each column's type is resolved from the
    ''' type-name string tSystemSingle. The table is bound to the grid and set up as a read-only,
    ''' unsortable, single-cell-select view.
    ''' </summary>
    Private Sub GridFileTable(ByVal iLastCol As Integer)

        'clear out any prev datatable
        If (Not IsNothing(_FileTable)) Then
            _FileTable.Rows.Clear()
        End If
        _FileTable = New DataTable
        'dynamically add columns and set datagrid DS:
        For i As Integer = 1 To iLastCol
            _FileTable.Columns.Add(CStr(fMessageStrings.tFile_ColN) & i, Type.GetType(CStr(fMessageStrings.tSystemSingle)))
        Next
        Me.dgFile.DataSource = _FileTable

        For i As Integer = 1 To iLastCol
            ' Header text is the 1-based column number, the same number the selectors and error
            ' messages use.
            Me.dgFile.Columns(CStr(fMessageStrings.tFile_ColN) & i).HeaderText = i
            Me.dgFile.Columns(CStr(fMessageStrings.tFile_ColN) & i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Me.dgFile.Columns(CStr(fMessageStrings.tFile_ColN) & i).CellTemplate.Style.Alignment = DataGridViewContentAlignment.TopLeft
            Me.dgFile.Columns(CStr(fMessageStrings.tFile_ColN) & i).ReadOnly = True 'limit editing

            Me.dgFile.Columns(CStr(fMessageStrings.tFile_ColN) & i).Width = 60
        Next
        Me.dgFile.RowHeadersVisible = False
        Me.dgFile.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgFile.RowHeadersWidth = 50
        Me.dgFile.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        'display just like the datatable, allows resize of only cols (and automatically) and not rows, no delete
        Me.dgFile.ColumnHeadersVisible = True
        Me.dgFile.AllowUserToResizeColumns = True
        Me.dgFile.AllowUserToResizeRows = False
        Me.dgFile.AllowUserToDeleteRows = False
        Me.dgFile.AllowUserToAddRows = False
        'display cell selection
        Me.dgFile.SelectionMode = DataGridViewSelectionMode.CellSelect
        Me.dgFile.MultiSelect = False
        'do not allow sorting:
        For Each col As DataGridViewColumn In Me.dgFile.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub

#End Region

#Region "GUI Handling"

    ''' <summary>
    ''' Validation failure shows the reason and keeps the dialog open. Only a valid selection sets
    ''' DialogResult.OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Dim sTmp As String
        Dim bOK As Boolean = ValidateSelectedPredictColsAndOutputCol(sTmp)
        If Not bOK Then
            Dim msgTmp As MsgBoxResult = MsgBox("Problem with file ranges/cols: " + vbCrLf +
          sTmp, MsgBoxStyle.Critical, "WARNING ---- Problem with settings!")
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the 1-based column of the first selected grid cell into the selector that belongs to
    ''' the clicked button, then repaints and revalidates. If the value is out of the selector's
    ''' range, the throw is swallowed and the selector keeps its old value.
    ''' </summary>
    Private Sub btnLabels_sel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLabels_sel4.Click, btnLabels_sel3.Click, btnLabels_sel2.Click, btnLabels_sel1.Click, btnLabels_sel0.Click, btnLabels_OutputVar_sel.Click
        If Not IsNothing(_FileTable) AndAlso _FileTable.Rows.Count <> 0 Then
            If IsNothing(Me.dgFile.SelectedCells) OrElse
dgFile.SelectedCells.Count = 0 Then
                Dim msgTmp As MsgBoxResult = MsgBox("Select a table column in the Grid File",
MsgBoxStyle.Exclamation, "Cannot set column from which to read label from file")
                Exit Sub
            End If

            Try
                ' SelectedCells(0) is used even when more cells are selected. A cell at
                ' ColumnIndex 0 gives column 1.
                Dim iSelCol As Integer = CInt(dgFile.SelectedCells(0).ColumnIndex + 1)
                If sender Is btnLabels_sel0 Then
                    Me.numPredictiveVarCol0.Value = iSelCol
                ElseIf sender Is btnLabels_sel1 Then
                    Me.numPredictiveVarCol1.Value = iSelCol
                ElseIf sender Is btnLabels_sel2 Then
                    Me.numPredictiveVarCol2.Value = iSelCol
                ElseIf sender Is btnLabels_sel3 Then
                    Me.numPredictiveVarCol3.Value = iSelCol
                ElseIf sender Is btnLabels_sel4 Then
                    Me.numPredictiveVarCol4.Value = iSelCol
                ElseIf sender Is btnLabels_OutputVar_sel Then
                    Me.numOutputVarCol.Value = iSelCol
                End If
                ResetColorRangesOnFileRegionSoTheyShowWhichAreInUse()
                Dim sTmp As String = ""
                Dim bOK As Boolean = ValidateSelectedPredictColsAndOutputCol(sTmp)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub numCountPredictiveVar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numCountPredictiveVar.ValueChanged
        If Not mbLoading Then
            ResetColorRangesOnFileRegionSoTheyShowWhichAreInUse()
        End If
    End Sub

    Private Sub numPredictiveVarCol_SomeValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not mbLoading Then
            ResetColorRangesOnFileRegionSoTheyShowWhichAreInUse()
        End If
    End Sub


    ''' <summary>
    ''' Repaints the grid the first time the mouse moves over it or the form. Later moves do
    ''' nothing.
    ''' </summary>
    Private Sub dgFile_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgFile.MouseMove, Me.MouseMove
        If Not _bMoseMoveCalledAlready Then
            ResetColorRangesOnFileRegionSoTheyShowWhichAreInUse()
            _bMoseMoveCalledAlready = True
        End If
    End Sub

#End Region

#Region "Public Interface to Form:"

    ''' <summary>
    ''' Looks up the predictor selector with index i by the control name "numPredictiveVarCol" &amp;
    ''' i. Any i outside 0 to 4 returns numNothing.
    ''' </summary>
    Default Public ReadOnly Property numPredictiveVarCol(ByVal i As Integer) As NumericUpDown
        Get
            If i < 0 Or i >= _MaxCountPredictiveVars Then
                Return numNothing
            Else
                Try
                    Return CType(Me.Controls("numPredictiveVarCol" & i), NumericUpDown)
                Catch ex As Exception
                    Stop
                    Return numNothing
                End Try
            End If
        End Get
    End Property
    ''' <summary>
    ''' Looks up the button with index i by the name "btnLabels_sel" &amp; i. Any i outside 0 to 4
    ''' returns btnNothing.
    ''' </summary>
    Public ReadOnly Property btnLabels_sel(ByVal i As Integer) As Button
        Get
            If i < 0 Or i >= _MaxCountPredictiveVars Then
                Return btnNothing
            Else
                Try
                    Return CType(Me.Controls("btnLabels_sel" & i), Button)
                Catch ex As Exception
                    Stop
                    Return btnNothing
                End Try
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when no rows are loaded. Otherwise it returns an array of ColumnCount + 1
    ''' slots, so 4 columns give indexes 0 to 4 and slot n can stand for column n.
    ''' </summary>
    Public ReadOnly Property PredictiveVariableNames() As String()
        Get
            If IsNothing(_FileTable) OrElse Me.dgFile.RowCount = 0 Then
                Return Nothing
            Else
                Return New String(0 To Me.dgFile.ColumnCount) {} 'index from 1
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the row-0 label of each active predictor column, in selector order, or Nothing if
    ''' any lookup throws. The result is only meaningful after
    ''' ValidateSelectedPredictColsAndOutputCol has passed.
    ''' </summary>
    Public ReadOnly Property PredictedVariableLabels() As String()
        Get
            Try
                Dim _alTmpPredictedVariableLabels As New Collections.Generic.List(Of String)
                For i As Integer = 0 To CInt(Math.Min(_MaxCountPredictiveVars, Me.numCountPredictiveVar.Value) - 1)
                    _alTmpPredictedVariableLabels.Add(Me.dgFile.Rows(0).Cells(CInt(Me.numPredictiveVarCol(i).Value - 1)).Value.ToString())
                Next
                Return _alTmpPredictedVariableLabels.ToArray()
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns the row-0 label of the output column, or an empty string if no row exists or the
    ''' column index is out of range.
    ''' </summary>
    Public ReadOnly Property OutputVariableLabel() As String
        Get
            Try
                Return Me.dgFile.Rows(0).Cells(CInt(Me.numOutputVarCol.Value - 1)).Value.ToString()
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
#End Region

End Class
