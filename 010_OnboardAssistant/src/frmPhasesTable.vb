Imports AppCore
Imports CommonFilesPerf
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

Public Class frmPhasesTable
    Dim ErrorHandler As clErrorHandling
    ''' <summary>
    ''' The Closing handler reads this flag to decide between hiding and really closing.
    ''' </summary>
    Public Locked As Boolean = True   'When Locked is True the form hides instead of closing

    Dim blnChanging As Boolean
    Dim blnInitializing As Boolean = False    'Set to True when setting up this form

    Dim mlngLastFirstDisplayedScrollingRowIndex As Integer

    Public tblPhases As New DataTable("Phases")

    Public intClickedPhaseIndex As Integer
    ' Raised when user selects to show the properties of a phase
    Public Event RequestShowPhaseProperties(ByVal ph As clPhase)

    'Raised when user selects to delete a marked phase
    Public Event RequestDeletePhases(ByVal ph As clPhase)

    'Raised when the table is hidden so the main form can come to the front
    Public Event BringMainToFront()

    ''' <summary>
    ''' Call this to initialize each time the desktop is opened
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize(ByVal eh_ As clErrorHandling)

        blnInitializing = True

        ErrorHandler = eh_

        ' Initialize sets up the grid and its columns, and it runs each time the desktop is
        ' opened.
        SetupPhasesGrid()

        blnInitializing = False

    End Sub


    ''' <summary>
    ''' Sets up the data grid objects
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupPhasesGrid()

        'Reset the value of tblPhases
        tblPhases.Rows.Clear()
        ' A new table replaces the old one, so anything still holding the previous tblPhases
        ' reference no longer sees the grid's rows.
        tblPhases = New DataTable

        'Add columns to the phases table tblPhases
        Dim column As DataColumn = tblPhases.Columns.Add(kstrColIndex, System.Type.GetType("System.String"))
        column = tblPhases.Columns.Add(kstrColStartTime, System.Type.GetType("System.String"))
        column = tblPhases.Columns.Add(kstrColDuration, System.Type.GetType("System.String"))
        column = tblPhases.Columns.Add(kstrColSailsUp, System.Type.GetType("System.String"))
        column = tblPhases.Columns.Add(kstrColMarked, System.Type.GetType("System.String"))
        column = tblPhases.Columns.Add(kstrColComments, System.Type.GetType("System.String"))
        column = tblPhases.Columns.Add(kstrColTestSubject, System.Type.GetType("System.String"))

        'Remove icon columns left from an earlier setup so they are not added twice
        If dgPhase.Columns.Contains("Mouse4.ico") Then dgPhase.Columns.Remove("Mouse4.ico")
        If dgPhase.Columns.Contains("Delete.ico") Then dgPhase.Columns.Remove("Delete.ico")
        If dgPhase.Columns.Contains(kstrColOnboardEditIndex) Then dgPhase.Columns.Remove(kstrColOnboardEditIndex)

        'Fill the phases table
        Me.dgPhase.DataSource = tblPhases

        'Add an image column to the data grid for modify icons
        Dim imagecolumn As New DataGridViewImageColumn()
        imagecolumn.Name = "ModifyIcon"
        dgPhase.Columns.Insert(0, imagecolumn)
        ' The column name is set to the ImageList key, so one string serves both to pick the icon
        ' and to recognise the column in click handlers.
        dgPhase.Columns.Item(0).Name = "Mouse4.ico"
        dgPhase.Columns.Item("Mouse4.ico").HeaderText = ""
        dgPhase.Columns.Item("Mouse4.ico").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgPhase.Columns.Item("Mouse4.ico").Width = 20

        'Add an image column to the data grid for delete icons
        imagecolumn = New DataGridViewImageColumn()
        imagecolumn.Name = "TrashIcon"
        ' Inserting at 1 after the modify icon at 0 leaves both icon columns ahead of all bound
        ' columns.
        dgPhase.Columns.Insert(1, imagecolumn)
        dgPhase.Columns.Item(1).Name = "Delete.ico"
        dgPhase.Columns.Item("Delete.ico").HeaderText = ""
        dgPhase.Columns.Item("Delete.ico").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgPhase.Columns.Item("Delete.ico").Width = 20

        'Adjust widths and alignments of the other columns
        dgPhase.Columns.Item(kstrColIndex).Visible = False
        dgPhase.Columns.Item(kstrColStartTime).Width = 120
        dgPhase.Columns.Item(kstrColStartTime).HeaderText = kstrColStartTime
        dgPhase.Columns.Item(kstrColStartTime).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgPhase.Columns.Item(kstrColStartTime).ReadOnly = True

        'Insert a column for the onboard edit icon and set its width
        Dim colNdx As Integer
        imagecolumn = New DataGridViewImageColumn
        imagecolumn.Name = kstrColOnboard
        ' The onboard icon column is placed directly after the start time, so its position follows
        ' wherever that column ends up.
        colNdx = dgPhase.Columns.Item(kstrColStartTime).Index + 1
        dgPhase.Columns.Insert(colNdx, imagecolumn)
        dgPhase.Columns.Item(colNdx).Name = kstrColOnboardEditIndex
        dgPhase.Columns.Item(kstrColOnboardEditIndex).HeaderText = "Onboard"
        dgPhase.Columns.Item(kstrColOnboardEditIndex).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgPhase.Columns.Item(kstrColOnboardEditIndex).Width = 40


        dgPhase.Columns.Item(kstrColDuration).Width = 50
        dgPhase.Columns.Item(kstrColDuration).HeaderText = kstrColDuration
        dgPhase.Columns.Item(kstrColDuration).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgPhase.Columns.Item(kstrColDuration).ReadOnly = True

        dgPhase.Columns.Item(kstrColSailsUp).Width = 60
        dgPhase.Columns.Item(kstrColSailsUp).HeaderText = kstrColSailsUp
        dgPhase.Columns.Item(kstrColSailsUp).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgPhase.Columns.Item(kstrColSailsUp).ReadOnly = True

        dgPhase.Columns.Item(kstrColMarked).Width = 35
        dgPhase.Columns.Item(kstrColMarked).HeaderText = kstrColMarked
        dgPhase.Columns.Item(kstrColMarked).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgPhase.Columns.Item(kstrColMarked).ReadOnly = True


        dgPhase.Columns.Item(kstrColComments).Width = 200
        dgPhase.Columns.Item(kstrColComments).HeaderText = kstrColComments
        dgPhase.Columns.Item(kstrColComments).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgPhase.Columns.Item(kstrColComments).ReadOnly = True

        dgPhase.Columns.Item(kstrColTestSubject).HeaderText = "Test Subject"
        dgPhase.Columns.Item(kstrColTestSubject).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgPhase.Columns.Item(kstrColTestSubject).ReadOnly = True

        'Set up the layout of the data grid object
        dgPhase.RowHeadersVisible = False
        dgPhase.AllowUserToResizeColumns = True
        dgPhase.AllowUserToResizeRows = False


        dgPhase.AllowUserToDeleteRows = False
        dgPhase.AllowUserToAddRows = False

        dgPhase.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Only one row can be selected, and GetSelectedPhase reads just the first selected row.
        dgPhase.MultiSelect = False
        dgPhase.AllowUserToOrderColumns = False
        'Test subject column expands to fill the table
        dgPhase.Columns.Item(kstrColTestSubject).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        'none of the columns can be sorted
        Dim col As DataGridViewColumn
        ' Sorting is disabled so rows keep the reverse array order built in UpdatePhasesTable.
        For Each col In dgPhase.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub


    ''' <summary>
    ''' Updates this table to contain all visible phases
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdatePhasesTable()

        Dim i As Integer
        Dim row As DataRow
        Dim intLastFirstDisplayedScrollingRowIndex As Integer

        ' This is -1 when no row is displayed. It is kept so the view can scroll back to where it
        ' was after the rows are rebuilt.
        intLastFirstDisplayedScrollingRowIndex = dgPhase.FirstDisplayedScrollingRowIndex

        'Reset the value of tblPhases
        tblPhases.Rows.Clear()

        'Fill the table with info from all selected phases
        If AppState.Data.HasPhases Then

            'Fill the table with all phases stored in the application data

            'Sort rows in reverse order so that the highest indexed rows is at the top
            For i = UBound(AppState.Data.Phases.Ph) To 0 Step -1

                ' Each phase's Index is reset to its array position on every update, so the hidden
                ' index column and Ph() always agree after this loop.
                AppState.Data.Phases.Ph(i).Index = i

                If AppState.Data.Phases.Ph(i).bSelected Then

                    'insert a row into the table
                    row = tblPhases.NewRow()
                    ' The hidden index column holds the array position. Click and formatting
                    ' handlers map a grid row back to its phase through this value, never through
                    ' the row number.
                    row(kstrColIndex) = i
                    row(kstrColStartTime) = AppState.Data.Phases.Ph(i).StartTime.ToString(gstrDateFormat)
                    row(kstrColDuration) = modUtilities.SecondsToMinuteSecondsString(AppState.Data.Phases.Ph(i).Duration)
                    row(kstrColSailsUp) = AppState.Data.Phases.Ph(i).SailsUp.Label(False, True, True)
                    ' Shows kstrY when the phase was marked onboard as VMG and kstrN otherwise.
                    row(kstrColMarked) = IIf(AppState.Data.Phases.Ph(i).MarkedOnboardAsVMG, kstrY, kstrN)
                    row(kstrColComments) = AppState.Data.Phases.Ph(i).Comments
                    row(kstrColTestSubject) = AppState.Data.Phases.Ph(i).TestSubject
                    tblPhases.Rows.Add(row)

                End If
            Next

        End If

        DisplayPhasesTable()

        'Point to the same row as before as best we can
        If Not intLastFirstDisplayedScrollingRowIndex = -1 And dgPhase.RowCount > 0 Then
            ' The table may now have fewer rows than before, and setting an index past the end
            ' throws. In that case the scroll position is simply left as it is.
            Try
                dgPhase.FirstDisplayedScrollingRowIndex = intLastFirstDisplayedScrollingRowIndex
            Catch ex As Exception
            End Try
        End If

        'This forces a redraw of the table, seems to be needed to reapply the row coloring if the table is closed
        dgPhase.Invalidate()

    End Sub

    ''' <summary>
    ''' Redraws the phases table, coloring phase type appropriately
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayPhasesTable()

        Dim i, j As Integer
        Dim strFields As String() = New String() {kstrColStartTime, kstrColSailsUp, kstrColDuration, kstrColDuration}
        Dim ph As clPhase
        Dim blnIsVisible As Boolean

        'save visibility and make visible so table update occurs properly
        blnIsVisible = Me.Visible
        ' The form is made visible for the styling pass and its previous visibility is restored at
        ' the end.
        Me.Visible = True

        If dgPhase.Rows.Count > 0 Then

            For i = 0 To dgPhase.Rows.Count - 1

                ' A failure on one row, such as an index no longer in Ph(), skips that row's
                ' coloring without stopping the others.
                Try

                    'Determine the phase
                    j = dgPhase.Rows.Item(i).Cells(kstrColIndex).Value

                    ph = AppState.Data.Phases.Ph(j)

                    'set each cell to the correct color
                    For c As Integer = 0 To dgPhase.ColumnCount - 1
                        ' Calibration phases get black cells with white text. Other rows only set
                        ' the text color, because freshly added rows start with the default
                        ' background.
                        If ph.HasPhaseType(PhaseTypeEnum.Calibration) Then
                            dgPhase.Rows(i).Cells(c).Style.BackColor = Color.Black
                            dgPhase.Rows(i).Cells(c).Style.ForeColor = Color.White
                        Else
                            'Other phases use the normal text color
                            dgPhase.Rows(i).Cells(c).Style.ForeColor = SystemColors.ControlText
                        End If
                    Next
                Catch ex As Exception

                End Try

            Next i

        End If
        Me.Visible = blnIsVisible

    End Sub


    ''' <summary>
    ''' Gets phase table index of the selected phase; -1 if none
    ''' </summary>
    ''' <returns></returns>
    Public Function GetSelectedPhase() As Integer
        ' Returns -1 when the grid is empty or no row is selected; callers treat any negative
        ' value as nothing to act on.
        If dgPhase.RowCount = 0 Then Return -1

        'bail if no phases selected
        If dgPhase.SelectedRows.Count = 0 Then Return -1

        'The table index is stored in a hidden column
        Dim i As Integer = dgPhase.SelectedRows(0).Cells(kstrColIndex).Value
        ' This is the phase's position in Ph(), not the grid row number.
        Return i
    End Function

    Private Sub frmPhasesTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    ''' <summary>
    ''' Embrace users fickleness
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmPhasesTable_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' While Locked is True, closing is cancelled and the form is only hidden, so its grid and
        ' table survive for the next show. When Locked is False the form closes normally.
        If Locked Then
            Me.Visible = False
            e.Cancel = True     'do not try to close ever, just hide
            RaiseEvent BringMainToFront()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub dgPhase_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgPhase.CellFormatting

        ' Header cells arrive with RowIndex -1 and have no phase behind them.
        If e.RowIndex < 0 Then Exit Sub

        'Only the icon columns are formatted here
        If dgPhase.Columns.Item(e.ColumnIndex).Name <> "Delete.ico" And dgPhase.Columns.Item(e.ColumnIndex).Name <> "Mouse4.ico" And dgPhase.Columns.Item(e.ColumnIndex).Name <> kstrColOnboardEditIndex Then
            Exit Sub
        End If

        'Put in the icons
        Try

            'Need to convert the onboardindex to the actual ph index
            Dim intOnboardTableIndex As Integer = dgPhase.Rows(e.RowIndex).Cells(kstrColIndex).Value

            If dgPhase.Columns.Item(e.ColumnIndex).Name = "Mouse4.ico" Then
                e.Value = imlIcons.Images("Mouse4.ico")
            ElseIf dgPhase.Columns.Item(e.ColumnIndex).Name = "Delete.ico" Then
                e.Value = imlIcons.Images("Delete.ico")
            ElseIf dgPhase.Columns.Item(e.ColumnIndex).Name = kstrColOnboardEditIndex Then
                ' Calibration phases show the onboard icon, and all others show the edit icon.
                If AppState.Data.Phases.Ph(intOnboardTableIndex).HasPhaseType(PhaseTypeEnum.Calibration) Then
                    e.Value = imlIcons.Images("onboard.jpg")
                Else
                    e.Value = imlIcons.Images("EditTableHS.gif")
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the properties of a phase or requests its deletion when an icon cell is clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgPhase_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPhase.CellContentClick

        Dim ph As clPhase

        ' Ignores a click that arrives while a request raised below is still being handled.
        If Me.blnChanging Then Return

        blnChanging = True

        Try
            ' A header click gives RowIndex -1, so this lookup throws and is reported as a user
            ' error.
            Me.intClickedPhaseIndex = dgPhase.Rows(e.RowIndex).Cells(kstrColIndex).Value
        Catch ex As Exception
            ErrorHandler.Message("Error getting index of selected phase: " + ex.Message, clErrorHandling.MessageTypeEnum.UserErr)
            blnChanging = False
            Exit Sub
        End Try

        'Get the phase the user selected
        ph = AppState.Data.Phases.Ph(Me.intClickedPhaseIndex)

        'Modify or delete?
        If dgPhase.Columns.Item(e.ColumnIndex).Name = "Mouse4.ico" Then

            RaiseEvent RequestShowPhaseProperties(ph)

        ElseIf dgPhase.Columns.Item(e.ColumnIndex).Name = "Delete.ico" Then

            RaiseEvent RequestDeletePhases(ph)

        End If

        blnChanging = False


    End Sub

    ''' <summary>
    ''' Remembers the row when the mouse is released so the clicked cell can be associated with a phase
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgPhase_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgPhase.CellMouseUp
        ' This is the grid row index, not the phase array index that the click handlers store in
        ' the same field.
        Me.intClickedPhaseIndex = e.RowIndex
    End Sub

    Private Sub dgPhase_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPhase.CellDoubleClick

        If e.RowIndex < 0 Then Exit Sub

        ' A double-click on the delete icon must not also open the phase properties.
        If dgPhase.Columns.Item(e.ColumnIndex).Name = "Delete.ico" Then Exit Sub

        Try
            Me.intClickedPhaseIndex = dgPhase.Rows(e.RowIndex).Cells(kstrColIndex).Value
        Catch ex As Exception
            ErrorHandler.Message("Error getting index of phase to edit: " + ex.Message, clErrorHandling.MessageTypeEnum.UserErr)
            Exit Sub
        End Try

        Try
            Dim ph As clPhase = AppState.Data.Phases.Ph(Me.intClickedPhaseIndex)
            ' A missing phase is turned into an exception so it is reported through the same error
            ' message.
            If IsNothing(ph) Then Throw New Exception("Could not find phase")
            RaiseEvent RequestShowPhaseProperties(ph)
        Catch ex As Exception
            ErrorHandler.Message("Error editing phase: " + ex.Message, clErrorHandling.MessageTypeEnum.UserErr)
        End Try

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If Not AppState.Data.Phases.HasPhases Then
            Dim result As MsgBoxResult
            result = MsgBox("No phases to delete", MsgBoxStyle.Exclamation)
            Return
        End If
        Dim ndx As Integer = Me.GetSelectedPhase
        ' With no row selected the click does nothing.
        If ndx < 0 Then Return
        RaiseEvent RequestDeletePhases(AppState.Data.Phases.Ph(ndx))
    End Sub

    Private Sub btnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click
        If Not AppState.Data.Phases.HasPhases Then
            Dim result As MsgBoxResult
            result = MsgBox("No phases to delete", MsgBoxStyle.Exclamation)
            Return
        End If
        Dim ndx As Integer = Me.GetSelectedPhase
        If ndx < 0 Then Return
        RaiseEvent RequestShowPhaseProperties(AppState.Data.Phases.Ph(ndx))
    End Sub

End Class
