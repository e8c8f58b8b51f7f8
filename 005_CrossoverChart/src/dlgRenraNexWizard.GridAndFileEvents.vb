' Handles the wizard's grid and file events. The four sail grids share one set of handlers, each
' finding its sail type from the sender through GetSailTypeOfGrid and reaching the grid through
' Me(sailType). After a committed edit, numeric cells are cleaned and reformatted, an aspect ratio
' is derived, two exclusive checkboxes are reconciled, every row is revalidated and the edited
' row's fonts show whether entered values match calculated ones. Mouse clicks open a row context
' menu, a style editor whose result is kept as XML in a row cell, or a recompute action. Menu
' handlers create, save, close and open projects, using NeedsSaving and NeedsApply to decide when
' to ask for confirmation and resetting both afterwards.
Imports CommonFilesUtil
Imports TenTec.Windows
Imports TenTec.Windows.iGridLib
Imports CrossoverChartUC
Imports System.ComponentModel
Imports CrossoverChart.modRenraNexModels
Imports System.IO
Imports Embedded

Partial Public Class dlgRenraNexWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks up to three columns (resources 5934, 6000, 5864) against values recomputed from the
    ''' sail read from the row. Each checked cell is underlined first, and the regular font comes
    ''' back only when the stored value equals the computed one. On a mismatch, resource message
    ''' 10415 is written to _cellErrors, but only into a cell that has no message yet, so an earlier
    ''' message is kept.
    ''' </summary>
    Private Sub UpdateRowFonts(ByVal sailType As modRenraNexModels.NSSailType, ByVal rowIndex As Integer)
        If Not Me(sailType, rowIndex) Then Exit Sub
        If sailType = NSSailType.UpwindReef Then Exit Sub 'no automatic calculations
        Dim dCalculated As Double
        Dim sMsg As String

        Dim sail = ReadSailRow(sailType, rowIndex)
        If IsNothing(sail) Then Exit Sub
        ' Batches the font changes into one repaint and is paired with EndUpdate at the end of the
        ' method.
        Me(sailType).BeginUpdate()
        If Me(sailType).Cols.KeyExists(ResourceHolder.GetString(5934)) Then 'midcamber
            Me(sailType).Rows(rowIndex).Cells(ResourceHolder.GetString(5934)).Style.Font = New Font(Me(sailType).Font, FontStyle.Underline)
            dCalculated = sail.CalculatedMidCamber(sMsg)
            If Not Double.IsNaN(sail.midCamber) Then
                ' The comparison is exact Double equality: a stored 4.5 against a computed
                ' 4.5000001 counts as a mismatch and keeps the underline.
                If dCalculated = sail.midCamber Then
                    Me(sailType).Rows(rowIndex).Cells(ResourceHolder.GetString(5934)).Style.Font = New Font(Me(sailType).Font, FontStyle.Regular)
                Else
                    Try
                        ' _cellErrors holds one 2-D array per sail type, indexed by row and column
                        ' index, and is the same array the tooltip handler reads. If the array is
                        ' smaller than the grid, the assignment throws and the exception is
                        ' absorbed here.
                        If String.IsNullOrEmpty(_cellErrors(CInt(sailType))(rowIndex, Me(sailType).Cols(ResourceHolder.GetString(5934)).Index)) Then _
                            _cellErrors(CInt(sailType))(rowIndex, Me(sailType).Cols(ResourceHolder.GetString(5934)).Index) = ResourceHolder.GetString(10415) 'msg code
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
        If Me(sailType).Cols.KeyExists(ResourceHolder.GetString(6000)) Then 'adjustedmodulous (alu elast)
            Me(sailType).Rows(rowIndex).Cells(ResourceHolder.GetString(6000)).Style.Font = New Font(Me(sailType).Font, FontStyle.Underline)
            ' This calculation also takes HullType, so its result depends on the form's hull
            ' setting as well as the row.
            dCalculated = sail.CalculatedAdjustedModulous(HullType, sMsg)
            If Not Double.IsNaN(sail.adjustedModulous) Then
                If dCalculated = sail.adjustedModulous Then
                    Me(sailType).Rows(rowIndex).Cells(ResourceHolder.GetString(6000)).Style.Font = New Font(Me(sailType).Font, FontStyle.Regular)
                Else
                    Try
                        If String.IsNullOrEmpty(_cellErrors(CInt(sailType))(rowIndex, Me(sailType).Cols(ResourceHolder.GetString(6000)).Index)) Then _
                            _cellErrors(CInt(sailType))(rowIndex, Me(sailType).Cols(ResourceHolder.GetString(6000)).Index) = ResourceHolder.GetString(10415) 'msg code
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
        ' The NaN test sits in the outer condition here, so an empty miter depth keeps its current
        ' font instead of being underlined as the other two columns are.
        If Me(sailType).Cols.KeyExists(ResourceHolder.GetString(5864)) AndAlso Not Double.IsNaN(sail.miterDepth) Then 'miterdepth
            Me(sailType).Rows(rowIndex).Cells(ResourceHolder.GetString(5864)).Style.Font = New Font(Me(sailType).Font, FontStyle.Underline)
            dCalculated = sail.CalculatedMiterDepth(sMsg)
            If dCalculated = sail.miterDepth Then
                Me(sailType).Rows(rowIndex).Cells(ResourceHolder.GetString(5864)).Style.Font = New Font(Me(sailType).Font, FontStyle.Regular)
            Else
                Try
                    If String.IsNullOrEmpty(_cellErrors(CInt(sailType))(rowIndex, Me(sailType).Cols(ResourceHolder.GetString(5864)).Index)) Then _
                        _cellErrors(CInt(sailType))(rowIndex, Me(sailType).Cols(ResourceHolder.GetString(5864)).Index) = ResourceHolder.GetString(10415) 'msg code
                Catch ex As Exception

                End Try
            End If
        End If
        Me(sailType).EndUpdate()
    End Sub

    ''' <summary>
    ''' While Locked, a close request is cancelled and the form is only hidden, so the instance and
    ''' its grids stay alive for later display.
    ''' </summary>
    Private Sub HandleFormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Locked Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Runs after any cell edit in any of the four grids. It normalises numeric input, updates
    ''' derived and exclusive cells, refreshes row state and tab titles, revalidates every grid, and
    ''' then marks the project as needing both a save and an apply.
    ''' </summary>
    Private Sub HandleAfterCommitEdit(ByVal sender As Object, ByVal e As iGAfterCommitEditEventArgs) Handles igUpwind.AfterCommitEdit _
        , igReaching.AfterCommitEdit, igDownwind.AfterCommitEdit, igUpwindReef.AfterCommitEdit
        Dim sailType = GetSailTypeOfGrid(CType(sender, TenTec.Windows.iGridLib.iGrid))

        ' Negative row indexes are not data rows, so the edit is ended and nothing else runs.
        If e.RowIndex < 0 Then
            Me(sailType).PerformAction(iGActions.EndEdit) 'reset the cell focus
            Exit Sub
        End If
        'certain fields need to be restricted to numeric values only
        Try
            ' Only the iteration whose key equals the edited column's key does any work; every
            ' other key hits Case Else and continues. At most one column is processed per edit.
            For Each key As String In New System.Collections.Generic.List(Of String) From {ResourceHolder.GetString(5934), ResourceHolder.GetString(5864), ResourceHolder.GetString(5774), ResourceHolder.GetString(5794), ResourceHolder.GetString(6000)}
                Select Case Me(sailType).Cols(e.ColIndex).Key
                    Case key
                        If Not IsNothing(Me(sailType).Rows(e.RowIndex).Cells(key).Value) Then
                            Dim text As String
                            ' The cell is reduced to the characters that RemoveIllegalCharacters
                            ' keeps for resource 10466 before IsNumeric is tested, so non-numeric
                            ' leftovers leave the cell as typed.
                            text = CType(Me(sailType).Rows(e.RowIndex).Cells(key).Value, String)
                            'remove alpha and other other non desired chars before evaluating
                            text = CommonFilesUtil.modUtilities.RemoveIllegalCharacters(text, ResourceHolder.GetString(10466))
                            If IsNumeric(text) Then 'avoid error messages for incorrect values
                                ' The cleaned number is written back as text. The columns for 5934
                                ' and 5864 get the resource 6169 suffix appended, and the other
                                ' three get none.
                                Me(sailType).Rows(e.RowIndex).Cells(key).Value = CDbl(text) & IIf(key = ResourceHolder.GetString(5934) Or key = ResourceHolder.GetString(5864), ResourceHolder.GetString(6169), "")
                                If (key = ResourceHolder.GetString(5774) Or key = ResourceHolder.GetString(5794)) Then
                                    ' The aspect ratio cell (5814) is recomputed only when both
                                    ' the 5774 and 5794 cells hold numeric values. The temporary
                                    ' sail always uses the Upwind type, whatever grid is being
                                    ' edited, and serves only to evaluate AspectRatio from LL and
                                    ' LP.
                                    If Not IsNothing(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5774)).Value) AndAlso Not IsNothing(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5794)).Value) AndAlso IsNumeric(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5774)).Value) AndAlso IsNumeric(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5794)).Value) Then
                                        Dim sail = New clNSSail(modRenraNexModels.NSSailType.Upwind) With {.LL = CDbl(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5774)).Value) _
                                            , .LP = CDbl(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5794)).Value)}
                                        Dim aspectRatio As Double = CDbl(sail.AspectRatio)
                                        If Not Double.IsNaN(aspectRatio) Then
                                            Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5814)).Value = aspectRatio
                                        Else
                                            ' A NaN ratio clears the cell instead of displaying
                                            ' NaN.
                                            Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5814)).Value = ""
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Case Else
                        Continue For
                End Select
            Next
        Catch ex As Exception

        End Try
        'handle other fields
        'Post action initiated by someone checking either one of infill sail, fractional, or overlap sail checkboxes
        Select Case True
            ' Select Case True takes the first true case. Checking 5693 while 5757 is already on
            ' clears 5757, and checking 5757 while 5693 is on clears 5693, so an edit in either
            ' column never leaves both set.
            Case Me(sailType).Cols(e.ColIndex).Key = ResourceHolder.GetString(5693) AndAlso CBool(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5693)).Value) _
                       AndAlso CBool(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5757)).Value)
                Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5757)).Value = False
            Case Me(sailType).Cols(e.ColIndex).Key = ResourceHolder.GetString(5757) AndAlso CBool(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5693)).Value) _
                       AndAlso CBool(Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5757)).Value)
                Me(sailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5693)).Value = False
        End Select

        UpdateRowEditState(sailType, e.RowIndex)
        UpdateTabTitles()
        'check whole grid is the values used
        Dim rowIndex As Integer
        ' Every row of every grid is revalidated, and Nothing is passed so no error list is
        ' gathered. This runs before UpdateRowFonts, so any message ValidateRow puts in
        ' _cellErrors keeps priority over the mismatch message, which only fills empty cells.
        For Each otherType In modRenraNexModels.NSSailTypes
            If Me(otherType).Rows.Count = 0 Then Continue For
            For rowIndex = 0 To Me(otherType).Rows.Count - 1
                ValidateRow(otherType, rowIndex, Nothing)
            Next
        Next

        UpdateRowFonts(sailType, e.RowIndex)
        NeedsSaving = True
        NeedsApply = True
    End Sub

    ''' <summary>
    ''' Records the grid's sail type on every click, because the context menu commands and
    ''' RecomputeCurrentRowMeasurements rely on _currentSailType and _pendingRowIndex.
    ''' </summary>
    Private Sub HandleCellMouseDown(ByVal sender As Object, ByVal e As iGCellMouseDownEventArgs) Handles igUpwind.CellMouseDown _
        , igReaching.CellMouseDown, igDownwind.CellMouseDown, igUpwindReef.CellMouseDown
        _currentSailType = GetSailTypeOfGrid(CType(sender, TenTec.Windows.iGridLib.iGrid))
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click on a row where the indexer is false sets _pendingRowIndex to -1 and
            ' shows no menu, so menu commands have no target row.
            If Me(_currentSailType, e.RowIndex) Then
                _pendingRowIndex = e.RowIndex

                ' Exactly one of the two wind commands is enabled: apparent wind only in true-wind
                ' mode, true wind in any other mode.
                mnuRow_ComputeApparentWind.Enabled = Me.WindMode = NSWindMode.TrueWind
                mnuRow_ComputeTrueWind.Enabled = Not mnuRow_ComputeApparentWind.Enabled

                ' MousePosition is in screen coordinates, so it is converted to grid client
                ' coordinates before the menu is shown on that grid.
                Dim point1 As Point = Me(_currentSailType).PointToClient(Windows.Forms.Control.MousePosition)
                ctxMenuGrid.Show(CType(sender, Windows.Forms.Control), point1)
            Else
                _pendingRowIndex = -1
            End If
            Exit Sub
        End If
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        If e.ColIndex < 0 Then Exit Sub
        Try
            ' Left-click actions apply only to checked rows.
            If Not IsRowChecked(_currentSailType, e.RowIndex) Then Exit Sub
            ' The style column starts from a default style, built with a flag that is true only
            ' for UpwindReef, and overlays the XML in cell 6152 when present. Cancelling the
            ' editor leaves the row unchanged; otherwise the cell colour and the XML are both
            ' updated.
            If e.ColIndex = Me(_currentSailType).Cols(ResourceHolder.GetString(6141)).Index Then
                Dim style = New CommonFilesUtil.clShapeOrLineStyle(_currentSailType = NSSailType.UpwindReef)
                If String.IsNullOrEmpty(CStr(Me(_currentSailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(6152)).Value)) Then
                Else
                    Dim doc As XDocument
                    doc = XDocument.Parse(CStr(Me(_currentSailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(6152)).Value))
                    style.FromXml(doc.Root)

                End If
                Dim caption = CStr(Me(_currentSailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5531)).Value)
                ' The caption falls back to the 5522 cell when the 5531 cell is empty.
                If String.IsNullOrEmpty(caption) Then caption = CStr(Me(_currentSailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(5522)).Value) 'use the type instead
                Using editor = New dlgRenraNex_StyleEditor(caption, _currentSailType <> NSSailType.UpwindReef) With {.Style = style _
                    , .StartPosition = FormStartPosition.CenterParent}
                    If editor.ShowDialog = DialogResult.Cancel Then Exit Sub
                    style = editor.Style
                End Using
                Me(_currentSailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(6141)).BackColor = style.Colour
                Me(_currentSailType).Rows(e.RowIndex).Cells(ResourceHolder.GetString(6152)).Value = style.ToXml.ToString
                _isPolarLoaded = True
            ElseIf e.ColIndex = Me(_currentSailType).Cols(ResourceHolder.GetString(3468)).Index Then
                'Command Button
                _pendingRowIndex = e.RowIndex
                ' The command button column follows the same route as the context menu, setting
                ' the pending row before calling RecomputeCurrentRowMeasurements.
                RecomputeCurrentRowMeasurements(Nothing, Nothing)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows a cell's _cellErrors message as its tooltip. Indexes past either array bound, and any
    ''' exception, give an empty tooltip, so rows added after the array was sized show nothing.
    ''' </summary>
    Private Sub HandleCellToolTipRequest(ByVal sender As Object, ByVal e As iGRequestCellToolTipTextEventArgs) Handles igUpwind.RequestCellToolTipText _
        , igReaching.RequestCellToolTipText, igDownwind.RequestCellToolTipText, igUpwindReef.RequestCellToolTipText
        Dim sailType = GetSailTypeOfGrid(CType(sender, TenTec.Windows.iGridLib.iGrid))
        If e.RowIndex < 0 Then Exit Sub
        If e.ColIndex < 0 Then Exit Sub
        Try
            If e.RowIndex > UBound(_cellErrors(sailType)) OrElse e.ColIndex > UBound(_cellErrors(sailType), 2) Then
                e.Text = String.Empty
            Else
                e.Text = _cellErrors(sailType)(e.RowIndex, e.ColIndex)
            End If
        Catch ex As Exception
            e.Text = String.Empty
        End Try
    End Sub

    Private Sub HandleCloseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when a row is checked and there are unsaved changes. Rows and the
    ''' crossover are cleared before the flags reset, so nothing is left marked as changed.
    ''' </summary>
    Private Sub HandleNewProjectClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNew_Empty.Click
        If HasCheckedRow AndAlso NeedsSaving Then
            If MsgBox(ResourceHolder.GetString(10489), CType((MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel), MsgBoxStyle) _
                  , ResourceHolder.GetString(10586)) = MsgBoxResult.Cancel Then Exit Sub
        End If
        ClearAllRows()
        _crossoverChart.CloseCurrentCrossover(False)
        RelativeProjectPath = "" : NeedsApply = False : NeedsSaving = False 'else asks you to save
    End Sub

    ''' <summary>
    ''' The button reuses the menu handler and passes the menu item as sender.
    ''' </summary>
    Private Sub HandleSaveClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveProject.Click
        ValidateAndSaveProject(mnuRenraNex_Save, Nothing)
    End Sub

    ''' <summary>
    ''' Validates only checked rows in rows where the indexer is true. All their messages are
    ''' collected, and the project file is written only when none are found.
    ''' </summary>
    Private Sub ValidateAndSaveProject(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRenraNex_Save.Click
        If Not HasSelectedRows Then Exit Sub
        Dim errorMessage As String = ""
        Dim saved As Boolean, isValid As Boolean
        Dim errors = New System.Collections.Generic.List(Of String)
        Dim invalidTypes = New System.Collections.Generic.List(Of NSSailType)
        For Each sailType In modRenraNexModels.NSSailTypes
            For rowIndex = 0 To Me(sailType).Rows.Count - 1
                Select Case True
                    Case Me(sailType, rowIndex)
                        If Not IsRowChecked(sailType, rowIndex) Then Continue For
                        Dim rowErrors = New System.Collections.Generic.List(Of String)
                        isValid = ValidateRow(sailType, rowIndex, rowErrors)
                        If Not isValid Then
                            errors.AddRange(rowErrors.ToArray)
                            If Not invalidTypes.Contains(sailType) Then invalidTypes.Add(sailType)
                        End If
                    Case Else

                End Select

            Next
        Next
        ' invalidTypes follows NSSailTypes order, so the first sail type with an invalid row
        ' becomes the selected tab.
        If invalidTypes.Count > 0 Then SelectedTab = invalidTypes(0)
        Select Case True
            Case errors.Count > 0
                _errorHandler.Message(ResourceHolder.GetString(10631), clErrorHandling.MessageTypeEnum.vgError)
                _errorHandler.Message(ResourceHolder.GetString(10692) & String.Join(ResourceHolder.GetString(6072), errors), clErrorHandling.MessageTypeEnum.vgError)
                ' The full list is reported as an error and a shortened copy as info. For example,
                ' 14 errors become the first 10 plus the resource 8267 line, 11 entries in all.
                If errors.Count > 10 Then
                    errors = errors.Take(10).ToList
                    errors.Add(ResourceHolder.GetString(8267))
                End If
                _errorHandler.Message(ResourceHolder.GetString(10692) & String.Join(ResourceHolder.GetString(6072), errors), clErrorHandling.MessageTypeEnum.vgInfo2)
            Case Else
                sfdSave.Title = ResourceHolder.GetString(10840)
                sfdSave.FileName = ""
                ' An existing project file supplies the folder, and its name is reused only when
                ' its lower-cased extension matches resource 10887. Otherwise RootDir and the
                ' default name from resource 10900 are used.
                If File.Exists(AbsoluteProjectFilePath) Then
                    sfdSave.InitialDirectory = Path.GetDirectoryName(AbsoluteProjectFilePath)
                    If Path.GetExtension(AbsoluteProjectFilePath).ToLower = ResourceHolder.GetString(10887) Then sfdSave.FileName = Path.GetFileName(AbsoluteProjectFilePath)
                Else
                    If Directory.Exists(RootDir) Then sfdSave.InitialDirectory = RootDir
                    sfdSave.FileName = ResourceHolder.GetString(10900)
                End If
                sfdSave.Filter = ResourceHolder.GetString(10933)
                If sfdSave.ShowDialog = DialogResult.Cancel Then Exit Sub
                With Project
                    errorMessage = ""
                    saved = .ToXmlFile(sfdSave.FileName, errorMessage)
                    If Not saved Then _
                        _errorHandler.Message(ResourceHolder.GetString(10968) & errorMessage, clErrorHandling.MessageTypeEnum.vgErrorContinue)
                End With
                ' The project path and NeedsSaving change only after a successful write, so a
                ' failed save leaves the previous path and the unsaved flag in place.
                If Not saved Then Exit Sub
                AbsoluteProjectFilePath = sfdSave.FileName
                NeedsSaving = False
        End Select
    End Sub

    ''' <summary>
    ''' Asks for confirmation when the chart has elements or there are unsaved changes. It then
    ''' clears the chart, the rows, the project path and both flags.
    ''' </summary>
    Private Sub HandleCloseProjectClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        If Not HasSelectedRows Then Exit Sub
        If _crossoverChart.HasElements OrElse NeedsSaving Then
            If MsgBox(ResourceHolder.GetString(11037), CType((MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel), MsgBoxStyle) _
            , ResourceHolder.GetString(10586)) = MsgBoxResult.Cancel Then Exit Sub
        End If
        'in wiz, we close everything when we are not sure what user wants to save, else, user is confused
        _crossoverChart.CloseCurrentCrossover(False)
        ClearAllRows()
        'close the project as well
        AbsoluteProjectFilePath = "" : NeedsApply = False : NeedsSaving = False
    End Sub

    ''' <summary>
    ''' Shared by Open, New From Template and the load button. A template load is parsed the same
    ''' way but leaves AbsoluteProjectFilePath empty, so the next save asks for a new file.
    ''' </summary>
    Private Sub HandleOpenClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpen.Click _
        , mnuNew_FromTemplate.Click, btnLoadProject.Click
        If NeedsSaving Then
            If MsgBox(ResourceHolder.GetString(10489), CType((MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel), MsgBoxStyle) _
                  , ResourceHolder.GetString(10586)) = MsgBoxResult.Cancel Then Exit Sub
        End If

        ofdOpen.Title = ResourceHolder.GetString(11169)
        ofdOpen.Multiselect = False
        If File.Exists(AbsoluteProjectFilePath) Then
            ofdOpen.InitialDirectory = Path.GetDirectoryName(AbsoluteProjectFilePath)
        ElseIf Directory.Exists(RootDir) Then
            ofdOpen.InitialDirectory = RootDir
        End If
        ofdOpen.Filter = ResourceHolder.GetString(10933)
        ofdOpen.FileName = ""

        If ofdOpen.ShowDialog = DialogResult.Cancel Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim loadedProject = New clNSProject
        Dim errorMessage As String = ""
        ' The file is parsed into a new clNSProject first, so a file that fails to parse returns
        ' here before the project path or the grids are touched.
        Dim loaded = loadedProject.FromXmlFile(ofdOpen.FileName, errorMessage)
        If Not loaded Then
            Me.Cursor = Cursors.Default
            _errorHandler.Message(ResourceHolder.GetString(11216) & errorMessage, clErrorHandling.MessageTypeEnum.vgErrorContinue)
            Exit Sub
        End If
        Dim previousProjectFilePath = AbsoluteProjectFilePath
        If sender Is mnuNew_FromTemplate Then
            AbsoluteProjectFilePath = ""
        Else
            AbsoluteProjectFilePath = ofdOpen.FileName
        End If
        ' If LoadProject fails, the previous project path is restored and the error is reported.
        loaded = LoadProject(loadedProject, errorMessage)
        If Not loaded Then
            AbsoluteProjectFilePath = previousProjectFilePath
            Me.Cursor = Cursors.Default
            _errorHandler.Message(ResourceHolder.GetString(11307) & errorMessage, clErrorHandling.MessageTypeEnum.vgErrorContinue)
            Exit Sub
        End If
        _hideUnselected = False
        ' After loading, unselected rows are no longer hidden, and each grid is sorted and then
        ' given the SelectToggleCheckbox action.
        For Each sailType In modRenraNexModels.NSSailTypes
            SortSailRows(sailType)
            Me(sailType).PerformAction(iGActions.SelectToggleCheckbox)
        Next
        For Each sailType In modRenraNexModels.NSSailTypes
            ' The tab switches to the first sail type, in NSSailTypes order, that has a selected
            ' row. If none has one, the tab stays as it was.
            If HasSelectedSail(sailType) Then 'first sail type with a selected row
                Me.SelectedTab = sailType
                Exit For
            End If
        Next
        UpdateTabTitles()
        Me.Cursor = Cursors.Default
        ' The loaded project matches its file, so it needs no save, but it is marked as needing an
        ' apply.
        NeedsApply = True : NeedsSaving = False
        Me.BringToFront()
    End Sub

End Class
