' Handles the wizard form's menu, row context-menu, button and radio-button events, and turns each
' user action into work on the per-sail-type grids reached through the form's indexer. Most edit
' handlers follow the same path: read rows for a sail type, compute or change them, write them
' back, re-sort that type's rows, refresh tab titles, then raise the NeedsApply and NeedsSaving
' flags. Row context-menu handlers use _pendingRowIndex only once, resetting it to -1 before
' acting, and work on _currentSailType. View-menu toggles flip private flags and redraw through
' RefreshAllSails, and the Popup handler copies those flags onto the check marks. Changing the
' root folder, asking for a polar load and the debug button are passed on to outside code by
' raising events.
Imports System.IO
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesUtil.modUtilities
Imports TenTec.Windows.iGridLib

Partial Public Class dlgRenraNexWizard
   Inherits System.Windows.Forms.Form

#Region " Private Properties "

   'W_True Values
   '-------------

   'W_App Values
   '------------


#End Region

#Region " Controls "

#End Region

#Region " Events "

   ''' <summary>
   ''' Signatures for the events raised below: DEBUG_TEST and RequestLoadPolar carry no data, while
   ''' RootDirChanged passes the new root folder text.
   ''' </summary>
   Public Delegate Sub DEBUG_TESTEventHandler()
   Public Delegate Sub RequestLoadPolarEventHandler()
   Public Delegate Sub RootDirChangedEventHandler(rootDir As String)

#End Region

#Region " Menu bar and context menu events "
   ''' <summary>
   ''' One handler serves both Select All and Select None; the written value is True only when the
   ''' sender is mnuEdit_SelectAll.
   ''' </summary>
   Private Sub SetAllRowsSelected(sender As Object, e As EventArgs) Handles mnuEdit_SelectAll.Click, mnuEdit_SelectNone.Click

      Dim currTab = Me.SelectedTab
      ' An empty grid exits before any flag or tab title is touched.
      If Me(currTab).Rows.Count = 0 Then Exit Sub

      For i = 0 To Me(currTab).Rows.Count - 1

         ' Rows for which the two-argument indexer returns False are skipped and keep their
         ' current value, so the save flags are raised only if at least one row was written.
         If Not (Me(currTab, i)) Then Continue For

         Me(currTab).Rows(i).Cells(iColSelected).Value = (sender Is mnuEdit_SelectAll)

         ' The edit state is refreshed per row, right after that row's value changes.
         Me.UpdateRowEditState(currTab, i)

         Me.NeedsSaving = True
         Me.NeedsApply = True

      Next

      ' Tab titles are rebuilt once after the loop, not once per row.
      UpdateTabTitles()

   End Sub


   ''' <summary>
   ''' Runs each time the View menu opens. Only the option for the other wind mode is enabled: in
   ''' apparent mode the true-wind item can be toggled, otherwise the apparent one. The check marks
   ''' are copied from the private flags, which hold the state.
   ''' </summary>
   Private Sub UpdateViewMenuChecks(sender As Object, e As EventArgs) Handles mnuView.Popup

      If WindMode = NSWindMode.ApparentWind Then
         mnuView_TrueWindValues.Enabled = True
         mnuView_AppWindValues.Enabled = False
      Else
         mnuView_TrueWindValues.Enabled = False
         mnuView_AppWindValues.Enabled = True
      End If

      mnuView_TrueWindValues.Checked = _trueWindChecked
      mnuView_AppWindValues.Checked = _appWindChecked
      mnuView_SailMeasures.Checked = _autoComputeWind

   End Sub


   Private Sub ToggleTrueWindValues(sender As Object, e As EventArgs) Handles mnuView_TrueWindValues.Click
      ' Ignored in true-wind mode, which matches the item that UpdateViewMenuChecks disables.
      If WindMode = NSWindMode.TrueWind Then Return

      _trueWindChecked = Not _trueWindChecked
      RefreshAllSails()

   End Sub

   Private Sub ToggleAppWindValues(sender As Object, e As EventArgs) Handles mnuView_AppWindValues.Click
      ' Ignored in apparent mode, which matches the disabled item in UpdateViewMenuChecks.
      If WindMode = NSWindMode.ApparentWind Then Return
      _appWindChecked = Not _appWindChecked

      RefreshAllSails()

   End Sub


   Private Sub ToggleSailMeasures(sender As Object, e As EventArgs) Handles mnuView_SailMeasures.Click
      ' No wind-mode guard here; the flag also drives the SailMeasures check mark on the next
      ' Popup.
      _autoComputeWind = Not _autoComputeWind

      RefreshAllSails()
   End Sub

   Private Sub ToggleHideUnselectedSails(sender As Object, e As EventArgs) Handles mnuView_HideUnselectedSails.Click

      _hideUnselected = Not _hideUnselected
      ' The Popup handler does not set this item, so its check mark is updated directly here.
      mnuView_HideUnselectedSails.Checked = _hideUnselected

      ApplyRowVisibilityToAll(_hideUnselected)

   End Sub


   ''' <summary>
   ''' Passes the existing sail names and the current apparent-wind radio state to the add dialog,
   ''' then inserts the returned sail into the grid for its own type, which may differ from the
   ''' selected tab.
   ''' </summary>
   Private Sub AddSail(sender As Object, e As EventArgs) Handles mnuTools_AddSail.Click

      Dim lProject As clNSProject = Me.Project()
      Dim lSailNames As New List(Of String)
      lSailNames.AddRange(lProject.Sails.Select(Function(x) x.name).ToArray())

      Dim lAddSail As New dlgAddRenraNex_Sail(Me.rdbWind_App.Checked, lSailNames)
      lAddSail.StartPosition = FormStartPosition.CenterScreen

      ' Only Cancel aborts; any other dialog result is taken as acceptance of lAddSail.Sail.
      If lAddSail.ShowDialog() = DialogResult.Cancel Then
         Return
      End If

      Dim lNewSail As clNSSail = lAddSail.Sail

      AddSailRow(lNewSail.type, lNewSail)
      SortSailRows(lNewSail.type)
      ' Clears the grid's sort-order state after SortSailRows has arranged the rows.
      Me(lNewSail.type).PerformAction(iGActions.iGaClearSortOrder)

      ' Scrolling to the new row is best-effort: any exception from the index lookup or
      ' EnsureVisible is swallowed and the handler continues.
      Try
         Me(lNewSail.type).Rows(FindRowIndexByName(lNewSail.type, lNewSail.name)).EnsureVisible()
      Catch ex As Exception

      End Try

      Me.UpdateTabTitles()

      Me.NeedsApply = True
      Me.NeedsSaving = True


   End Sub

   Private Sub DeleteChosenSails(sender As Object, e As EventArgs) Handles mnuTools_DeleteSail.Click
      Dim lProject As clNSProject = Me.Project()
      Dim lSailNames As New List(Of String)
      lSailNames.AddRange(lProject.Sails.Select(Function(x) x.name).ToArray())

      ' With no sails in the project the selection dialog is not shown.
      If lSailNames.Count = 0 Then Exit Sub

      Dim lDeleteSail As New CommonFilesUtil.dlgSelectFromList(lSailNames, New List(Of String), False, False, "Deletion Sail Selection")
      lDeleteSail.StartPosition = FormStartPosition.CenterScreen
      lDeleteSail.ListFontSize = 12

      If lDeleteSail.ShowDialog = DialogResult.Cancel Then Return

      Dim lSelectedSailNames As List(Of String) = lDeleteSail.SelectedItems

      ' An empty selection returns without touching the grids or the save flags.
      If lSelectedSailNames.Count = 0 Then Return

      Dim lDeletedTypes As New List(Of NSSailType)

      For Each lSailName In lSelectedSailNames
         Dim lSail As clNSSail = Me.GetSailFromName(lSailName)
         ' A name that no longer resolves to a sail is skipped.
         If IsNothing(lSail) Then Continue For
         RemoveRowByName(lSail.type, lSailName)
         ' Types are recorded once each, so each affected grid is sorted once; for example,
         ' deleting two upwind sails and one other sail sorts two grids.
         If Not lDeletedTypes.Contains(lSail.type) Then lDeletedTypes.Add(lSail.type)
      Next

      For Each lType In lDeletedTypes
         SortSailRows(lType)
      Next
      UpdateTabTitles()

      Me.NeedsApply = True
      Me.NeedsSaving = True


   End Sub

   ''' <summary>
   ''' Both menu items share this handler, and the direction comes from WindMode, not from the
   ''' clicked item: apparent mode uses SaveSailVPDAwaRow, otherwise SaveSailVPDRow. Rows from every
   ''' sail type are processed, not only the visible tab.
   ''' </summary>
   Private Sub RecalculateSelectedSails(sender As Object, e As EventArgs) Handles mnuTools_ComputeTrueWind.Click, mnuTools_ComputeAppWind.Click

      If Not Me.HasSelectedRows Then Return
      If Not Me.HasPolar Then
         _errorHandler.Message("No polar file has been loaded yet.", MessageTypeEnum.ExclamationError)
         Return
      End If

      Dim lComputeFromApparent As Boolean = (Me.WindMode = NSWindMode.ApparentWind)
      Dim lFailedComputationList As New List(Of String)

      Me.Cursor = Cursors.WaitCursor


      Dim lCurrentSailType = Me.SelectedTab

      For Each lSailType As NSSailType In NSSailTypes

         For i = 0 To Me(lSailType).Rows.Count - 1

            If Not Me(lSailType, i) Then Continue For

            Dim lSail As clNSSail = ReadSailRow(lSailType, i)

            If IsNothing(lSail) Then Continue For

            Dim lErrMessage = ""

            If lComputeFromApparent Then
               lSail = SaveSailVPDAwaRow(lSail, lErrMessage)
            Else
               lSail = SaveSailVPDRow(lSail, lErrMessage)
            End If

            ' A row counts as failed when the save returns Nothing or leaves any error text;
            ' failed rows are not refilled and keep their old values.
            If IsNothing(lSail) OrElse Not String.IsNullOrEmpty(lErrMessage) Then
               lFailedComputationList.Add(CStr("  -'" & Me(lSailType).Rows(i).Cells(iColName).Value & "' Failed: " & lErrMessage))
               ' The tab switches to the last sail type with a failure, so the user lands on a
               ' grid showing a problem row.
               lCurrentSailType = lSailType
            Else
               FillSailRow(lSailType, lSail)
            End If

         Next

      Next

      ' After a computation both wind value sets are marked as shown.
      Me._appWindChecked = True
      Me._trueWindChecked = True

      For Each lSailType As NSSailType In NSSailTypes
         SortSailRows(lSailType)
      Next

      Me.SelectedTab = lCurrentSailType

      Me.NeedsApply = True
      Me.NeedsSaving = True

      Me.Cursor = Cursors.Default


      If lFailedComputationList.Count > 0 Then

         ' The wording names the computed side: "true" when computing from apparent, "apparent"
         ' otherwise; failure lines are joined with vbCr after the heading.
         _errorHandler.Message(CStr("One or more " & IIf(lComputeFromApparent, "true", "apparent") &
                               " wind conditions could not be computed:" & vbNewLine & vbNewLine &
                               "(Missing data in the polar)" &
                               String.Join(vbCr, lFailedComputationList)),
                               MessageTypeEnum.Warning)
      End If
   End Sub

   ''' <summary>
   ''' Recomputes measurements for rows that pass the two-argument indexer across every sail type,
   ''' sorting each type after its rows. Only NeedsSaving is raised here, not NeedsApply.
   ''' </summary>
   Private Sub RecalculateAllSails(sender As Object, e As EventArgs) Handles mnuTools_CalcMeasurments.Click
      Dim lFailedRowList As New List(Of String)


      If Not Me.HasSelectedRows Then Return

      Me.Cursor = Cursors.WaitCursor

      Dim currTab = Me.SelectedTab

      For Each lSailType As NSSailType In NSSailTypes
         For i = 0 To Me(lSailType).Rows.Count - 1
            If Not Me(lSailType, i) Then Continue For

            ' A fresh list per row means only that row's missing-data lines are appended on
            ' failure.
            Dim MissingLines As New List(Of String)

            Dim vRes As Boolean = UpdateSailTypeVPDRowWithComputedFigures(lSailType, i, MissingLines)

            If Not vRes Then
               lFailedRowList.AddRange(MissingLines.ToArray)
               currTab = lSailType
            End If

         Next
         Me.SortSailRows(lSailType)
      Next
      Me.NeedsSaving = True
      Me.Cursor = Cursors.Default

      If lFailedRowList.Count > 0 Then
         ' The tab changes only when something failed, landing on the last type with a failure.
         Me.SelectedTab = currTab
         _errorHandler.Message("Some measurments could not be computed:" & vbNewLine & String.Join(vbCr, lFailedRowList), MessageTypeEnum.Failure)
      End If
   End Sub


   Private Sub OpenCalcParametersInNotepad(sender As Object, e As EventArgs) Handles mnuTools_EditCalcParams.Click
      ' If the parameters file is missing, HandleNew runs first; the path is then opened in
      ' Notepad either way.
      If Not IO.File.Exists(_configFilePath) Then HandleNew()

      OpenNotepad(Me._configFilePath)
   End Sub
#End Region

#Region " Context Menu Events "

   Private Sub RecalculateCurrentRow(sender As Object, e As EventArgs) Handles mnuRow_ComputeApparentWind.Click, mnuRow_ComputeTrueWind.Click

      Dim vLocalSailTypeIndex As Integer = _pendingRowIndex
      ' The pending index is reset before any check, so a second click without reopening the menu
      ' uses -1.
      _pendingRowIndex = -1

      If Not Me(_currentSailType, vLocalSailTypeIndex) Then
         Exit Sub
      End If

      If Not Me.HasPolar Then
         _errorHandler.Message("No polar file has been loaded yet.", MessageTypeEnum.ExclamationError)
         Return
      End If

      Dim lComputeFromApparent As Boolean = Me.WindMode = NSWindMode.ApparentWind

      Me.Cursor = Cursors.WaitCursor

      Dim vSail = ReadSailRow(_currentSailType, vLocalSailTypeIndex)

      ' Each early exit after the wait cursor restores the default cursor itself.
      If IsNothing(vSail) Then
         Me.Cursor = Cursors.Default
         Exit Sub
      End If

      Dim vErrMessages = ""

      If lComputeFromApparent Then
         vSail = SaveSailVPDAwaRow(vSail, vErrMessages)
      Else
         vSail = SaveSailVPDRow(vSail, vErrMessages)
      End If

      If IsNothing(vSail) OrElse Not String.IsNullOrEmpty(vErrMessages) Then
         Me.Cursor = Cursors.Default

         _errorHandler.Message("Failed to compute a wind condition:" & vbCrLf & vErrMessages, MessageTypeEnum.Exclamation)
         Exit Sub
      End If

      FillSailRow(_currentSailType, vSail)

      Me._appWindChecked = True
      Me._trueWindChecked = True

      ' Sorting and column visibility are refreshed only for the current sail type.
      SortSailRows(_currentSailType)
      ApplyColumnVisibility(_currentSailType)

      Me.NeedsApply = True
      Me.NeedsSaving = True

      Me.Cursor = Cursors.Default

   End Sub

   Private Sub RecomputeCurrentRowMeasurements(sender As Object, e As EventArgs) Handles mnuRow_RecomputeMeasurements.Click
      Dim vLocalSailTypeIndex As Integer = _pendingRowIndex
      _pendingRowIndex = -1

      If Not Me(_currentSailType, vLocalSailTypeIndex) Then
         Exit Sub
      End If

      ' The wait cursor is set before the polar check, so that failure path resets it too.
      Me.Cursor = Cursors.WaitCursor
      If Not Me.HasPolar Then
         _errorHandler.Message("No polar file has been loaded yet.", MessageTypeEnum.ExclamationError)
         Me.Cursor = Cursors.Default
         Return
      End If

      Dim lFailedRowList As New List(Of String)
      ' Failure lines for this single row are collected in lFailedRowList; the row is sorted
      ' whether or not the update succeeded.
      Dim vRes As Boolean = UpdateSailTypeVPDRowWithComputedFigures(_currentSailType, vLocalSailTypeIndex, lFailedRowList)
      Me.SortSailRows(_currentSailType)

      If Not vRes Then
         _errorHandler.Message("Some measurments could not be computed:" & vbNewLine & String.Join(vbCrLf, lFailedRowList), MessageTypeEnum.Failure)
      End If

      Me.NeedsSaving = True

      Me.Cursor = Cursors.Default
   End Sub


   Private Sub DeleteCurrentRow(sender As Object, e As EventArgs) Handles mnuRow_Delete.Click

      Dim vLocalSailTypeIndex As Integer = _pendingRowIndex
      _pendingRowIndex = -1

      If Not Me(_currentSailType, vLocalSailTypeIndex) Then Exit Sub

      ' The name is read before confirmation because the row is removed by name, not by index.
      Dim vSailName As String = RowName(_currentSailType, vLocalSailTypeIndex)

      If MsgBox("Are you sure you want to delete Sail '" & vSailName & "'?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Deletion Confirmation") = MsgBoxResult.Cancel Then

         Exit Sub
      End If

      RemoveRowByName(_currentSailType, vSailName)

      SortSailRows(Me._currentSailType)
      UpdateTabTitles()

      Me.NeedsApply = True
      Me.NeedsSaving = True

   End Sub

#End Region

#Region " Buttons and options events "

   Private Sub BrowseRootDir(sender As Object, e As EventArgs) Handles btnSelectRootDir.Click
      Dim lFolderDialog As New CommonFilesUtil.clCustOpenFolderDialog()

      ' The folder dialog starts at the current root only when that text names an existing
      ' directory.
      If Not String.IsNullOrEmpty(txtRootDir.Text) AndAlso Directory.Exists(txtRootDir.Text) Then lFolderDialog.InitialFolder = txtRootDir.Text

      If lFolderDialog.ShowDialog(Me) = DialogResult.Cancel Then Return

      ' Absolute paths are read before the root text changes and written back afterwards, so the
      ' same files stay assigned under the new root; an empty text box gives an empty string and
      ' nothing is written back.
      Dim lProjectPath As String = CStr(IIf(txtRelativeProjectPath.Text = "", "", AbsoluteProjectFilePath))
      Dim lPolarPath As String = CStr(IIf(txtPolar.Text = "", "", AbsolutePolarFilePath))

      txtRootDir.Text = lFolderDialog.Folder

      If Not String.IsNullOrEmpty(lProjectPath) Then AbsoluteProjectFilePath = lProjectPath
      If Not String.IsNullOrEmpty(lPolarPath) Then AbsolutePolarFilePath = lPolarPath

      ' Raised only after the root text and both paths are updated.
      RaiseEvent RootDirChanged(txtRootDir.Text)

      Me.BringToFront()
   End Sub

   Private Sub CloseWizard(sender As Object, e As EventArgs) Handles btnClose.Click
      ' Hiding rather than closing keeps the form object and its grid contents for the next
      ' showing.
      Me.Hide()
   End Sub

   Private Sub RaiseLoadPolarRequest(sender As Object, e As EventArgs) Handles btnLoadPolar.Click
      RaiseEvent RequestLoadPolar()
   End Sub

   Private Sub ApplyToChart(sender As Object, e As EventArgs) Handles btnApply.Click
      ' Nothing is exported when no rows are selected.
      If Not Me.HasSelectedRows Then Return

      ExportCrossover(True)
   End Sub

   Private Sub OnWindModeChanged(sender As Object, e As EventArgs) Handles rdbWind_True.CheckedChanged, rdbWind_App.CheckedChanged
      ' Changes made while the form initializes or loads data do not alter WindMode.
      If _isInitializing Or _isLoadingData Then Return

      ' CheckedChanged fires for both the button being cleared and the one being set; only the
      ' checked sender goes on, so WindMode is set once per switch.
      If Not CType(sender, RadioButton).Checked Then Return

      If rdbWind_App.Checked Then
         WindMode = NSWindMode.ApparentWind
      Else
         WindMode = NSWindMode.TrueWind
      End If
   End Sub

   Private Sub RaiseDebugTest(sender As Object, e As EventArgs) Handles btnDEBUG.Click
      RaiseEvent DEBUG_TEST()
   End Sub

   ''' <summary>
   ''' A hull change only refreshes the fonts of checked upwind rows; no values are recomputed and
   ''' no save flags are raised.
   ''' </summary>
   Private Sub OnHullTypeChanged(sender As Object, e As EventArgs) Handles rdbHull_Tri.CheckedChanged, rdbHull_Cat.CheckedChanged, rdbHull_MonoCantKeel.CheckedChanged, rdbHull_Mono.CheckedChanged
      If _isInitializing Or _isLoadingData Then Return

      If Not CType(sender, RadioButton).Checked Then Return

      If Not HasSelectedSail(NSSailType.Upwind) Then Return

      For i = 0 To Me(NSSailType.Upwind).Rows.Count - 1
         If Not IsRowChecked(NSSailType.Upwind, i) Then Continue For

         UpdateRowFonts(NSSailType.Upwind, i)
      Next
   End Sub

#End Region

End Class
