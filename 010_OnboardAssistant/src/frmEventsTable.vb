' Shows the recorded events in a grid, newest first, and lets the user edit, delete or export
' them. Initialize builds the grid layout through UpdateData. Later refreshes go through
' UpdateEventsTable_ThreadSafe, which runs on the UI thread, refills the shared DataTable from
' AppState.Data.Events and colors each row by event type. The form never changes the event list
' itself: it raises ModifyEvent or DeleteEvent with the chosen clEvent and leaves the work to its
' listeners. Each row keeps its event's array position in a hidden idx column, and every handler
' maps a row back to its event through that column.
Imports System.ComponentModel
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.modStringSwitch
Public Class frmEventsTable

    ''' <summary>
    ''' Raised from the Modify and Delete buttons, the edit and delete icon cells and double clicks,
    ''' always with the clEvent taken from AppState.Data.Events at the row's idx position.
    ''' </summary>
    Public Event ModifyEvent(sender As Form, ev As clEvent)
    Public Event DeleteEvent(sender As Form, ev As clEvent)
    ''' <summary>
    ''' Raised on every close attempt, whether the form ends up hidden or really closes.
    ''' </summary>
    Public Event BringMainToFront()

    Private eh As clErrorHandling

    ''' <summary>
    ''' When True, the default, closing only hides the form, so its grid and settings survive until
    ''' it is shown again; set it to False to let a close go through.
    ''' </summary>
    Public Locked As Boolean = True

    ''' <summary>
    ''' Data source of dgEvents. UpdateData replaces it with a new table, while UpdateEventsTable
    ''' clears and refills it in place, so the binding and the added image columns stay.
    ''' </summary>
    Private dtEvents As DataTable = New DataTable("Events")

    ''' <summary>
    ''' Reentrancy guard for the click and double-click handlers, so a cell click that arrives while
    ''' an earlier one is still being handled is ignored.
    ''' </summary>
    Private changing_me As Boolean
    ''' <summary>
    ''' True only while Initialize runs, so tooltip requests raised during the grid rebuild are
    ''' skipped.
    ''' </summary>
    Private f_Initializing As Boolean = False

    ''' <summary>
    ''' Array position of the last clicked event, used to reselect its row after a refresh. It
    ''' starts at 0, so before any click a refresh selects the last row, which holds the oldest
    ''' event.
    ''' </summary>
    Private idx_selected As Integer

    ''' <summary>
    ''' Must run before the grid is used, because the click handler reports failures through eh.
    ''' </summary>
    Public Sub Initialize(eh_ As clErrorHandling)
        f_Initializing = True
        eh = eh_
        btnDelete.Visible = True
        UpdateData()
        f_Initializing = False
    End Sub

    Private Sub UpdateData()
        ' Every data column is a string, including idx, which holds the event's array position as
        ' text; the handlers turn it back into a number with CInt.
        dtEvents = New DataTable()
        Dim ncol As DataColumn = dtEvents.Columns.Add("idx", System.Type.GetType("System.String"))
        Dim dcol As DataColumn = dtEvents.Columns.Add("Date Time", System.Type.GetType("System.String"))
        Dim sail_col As DataColumn = dtEvents.Columns.Add("Name", System.Type.GetType("System.String"))
        Dim chk As DataColumn = dtEvents.Columns.Add("Attribute", System.Type.GetType("System.String"))
        Dim chp As DataColumn = dtEvents.Columns.Add("Comments", System.Type.GetType("System.String"))
        ' The image columns are not part of the DataTable, so they survive rebinding; removing
        ' them first keeps a repeated call from stacking duplicates.
        If dgEvents.Columns.Contains("edit") Then dgEvents.Columns.Remove("edit")
        If dgEvents.Columns.Contains("del") Then dgEvents.Columns.Remove("del")
        If dgEvents.Columns.Contains("icon") Then dgEvents.Columns.Remove("icon")
        dgEvents.DataSource = dtEvents

        Dim imgcol As New DataGridViewImageColumn()
        imgcol.Name = "editcol"
        ' The resulting order is edit, del, hidden idx, Date Time, icon, Name, Attribute,
        ' Comments. The names assigned after each insert replace the imgcol names, and they are
        ' what CellFormatting and the click handlers match on.
        dgEvents.Columns.Insert(0, imgcol)
        dgEvents.Columns(0).Name = "edit"
        dgEvents.Columns("edit").HeaderText = ""
        dgEvents.Columns("edit").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgEvents.Columns("edit").Width = 20

        imgcol = New DataGridViewImageColumn()
        imgcol.Name = "Edit"
        dgEvents.Columns.Insert(1, imgcol)
        dgEvents.Columns(1).Name = "del"
        dgEvents.Columns("del").HeaderText = ""
        dgEvents.Columns("del").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgEvents.Columns("del").Width = 20
        dgEvents.Columns("idx").Visible = False

        dgEvents.Columns("Date Time").Width = 200
        dgEvents.Columns("Date Time").HeaderText = "Date Time"
        dgEvents.Columns("Date Time").CellTemplate.Style.Alignment =
            DataGridViewContentAlignment.MiddleCenter
        dgEvents.Columns("Date Time").ReadOnly = True
        imgcol = New DataGridViewImageColumn()
        imgcol.Name = "delete"
        dgEvents.Columns.Insert(dgEvents.Columns("Date Time").Index + 1, imgcol)
        dgEvents.Columns(dgEvents.Columns("Date Time").Index + 1).Name = "icon"
        dgEvents.Columns("icon").HeaderText = ""
        dgEvents.Columns("icon").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgEvents.Columns("icon").Width = 20

        dgEvents.Columns("Name").Width = 120
        dgEvents.Columns("Name").HeaderText = "Name"
        dgEvents.Columns("Name").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgEvents.Columns("Name").ReadOnly = True

        dgEvents.Columns("Attribute").Width = 200
        dgEvents.Columns("Attribute").HeaderText = "Attribute"
        dgEvents.Columns("Attribute").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgEvents.Columns("Attribute").ReadOnly = True

        ' Comments takes the remaining width. For example, an 800 pixel grid gives 800 - 200 - 120
        ' - 200 - 5 = 275, and a narrow grid never goes below 50.
        dgEvents.Columns("Comments").Width = Math.Max(dgEvents.Width - dgEvents.Columns("Date Time").Width -
            dgEvents.Columns("Name").Width - dgEvents.Columns("Attribute").Width - 5, 50)
        dgEvents.Columns("Comments").HeaderText = "Comments"
        dgEvents.Columns("Comments").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgEvents.Columns("Comments").ReadOnly = True

        dgEvents.RowHeadersVisible = False ' Hide first column
        dgEvents.AllowUserToResizeColumns = True
        dgEvents.AllowUserToResizeRows = False
        dgEvents.AllowUserToDeleteRows = False
        dgEvents.AllowUserToAddRows = False

        dgEvents.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgEvents.MultiSelect = False
        dgEvents.AllowUserToOrderColumns = False

        ' Sorting is turned off so rows stay newest first, which the row arithmetic in
        ' UpdateEventsTable depends on.
        For Each column As DataGridViewColumn In dgEvents.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub


    ''' <summary>
    ''' Can be called from any thread; Invoke blocks the caller until the refresh has run on the UI
    ''' thread.
    ''' </summary>
    Public Sub UpdateEventsTable_ThreadSafe()
        If Me.InvokeRequired Then
            Dim d As New RefreshCallback(AddressOf UpdateEventsTable)
            Me.Invoke(d)
        Else
            UpdateEventsTable()
        End If

    End Sub

    Private Sub UpdateEventsTable()
        'copy events into datatable
        Dim drow As DataRow
        Dim idx As Integer
        ' The scroll position is saved before the rows are cleared so that a refresh does not jump
        ' back to the top; it is -1 when no row is shown.
        Dim fsi As Integer = dgEvents.FirstDisplayedScrollingRowIndex

        dtEvents.Rows.Clear()
        ' With no events the grid stays empty and coloring is skipped.
        If Not AppState.Data.HasEvents Then Exit Sub

        ' Walks the array from last to first, so row r holds event UBound - r.
        For idx = UBound(AppState.Data.Events.Ev) To 0 Step -1
            drow = dtEvents.NewRow()

            drow("idx") = idx
            drow("Date Time") = AppState.Data.Events.Ev(idx).DateTime.ToString(DateAndTime)
            drow("Name") = AppState.Data.Events.Ev(idx).Name
            If AppState.Data.Events.Ev(idx).EventType = EventTypeEnum.SailsUp Then
                drow("Attribute") = AppState.Data.Events.Ev(idx).SailsUp.Label
            ElseIf AppState.Data.Events.Ev(idx).EventType = EventTypeEnum.ManualEntry Then
                ' prev_ev ends as the latest earlier manual entry, because the loop keeps
                ' overwriting it, or Nothing if there is none. For manual entries at positions 2,
                ' 5 and 9, row 9 is labelled against 5's values and row 2 against Nothing.
                Dim prev_ev As clManualEntryValues = Nothing
                If idx > 0 Then
                    For jdx = 0 To idx - 1
                        If AppState.Data.Events.Ev(jdx).EventType = EventTypeEnum.ManualEntry Then
                            prev_ev = AppState.Data.Events.Ev(jdx).ManualEntryVars
                        End If
                    Next
                End If
                drow("Attribute") = AppState.Data.Events.Ev(idx).ManualEntryVars.LabelChanges(prev_ev)
            Else
                drow("Attribute") = AppState.Data.Events.Ev(idx).Attribute
            End If
            drow("Comments") = AppState.Data.Events.Ev(idx).Comments
            dtEvents.Rows.Add(drow)

        Next
        'now show the table
        dgEvents.Invalidate()

        If fsi <> -1 Then dgEvents.FirstDisplayedScrollingRowIndex = fsi

        ' Event idx_selected sits at row UBound - idx_selected. With 10 events and idx_selected 7
        ' that is row 2. If that row no longer exists, the exception is swallowed and nothing is
        ' selected.
        If Not idx_selected < 0 Then
            Try
                dgEvents.Rows(UBound(AppState.Data.Events.Ev) - idx_selected).Selected = True
            Catch ex As Exception
            End Try

        End If

        UpdateEventColor()

    End Sub


    Private Sub UpdateEventColor()

        ' A hidden form is shown while the cell styles are set and is hidden again at the end, so
        ' its visibility is the same as before.
        Dim f_visible As Boolean = Visible
        If Not f_visible Then Visible = True
        If dgEvents.Rows.Count > 0 Then
            Dim ev As clEvent
            For Row As Integer = 0 To dgEvents.Rows.Count - 1
                Try
                    ' The event is found through the row's idx value, not the row number, because
                    ' rows run in reverse. A row whose lookup fails is left with its current
                    ' colors.
                    ev = AppState.Data.Events.Ev(CInt(dgEvents.Rows(Row).Cells("idx").Value))
                    For col As Integer = 0 To dgEvents.ColumnCount - 1
                        ' Every cell of a row gets the same background, chosen by the event's
                        ' type; types not listed fall back to the normal window color.
                        Select Case ev.EventType
                            Case EventTypeEnum.SessionStart, EventTypeEnum.Upwind, EventTypeEnum.Away,
                                 EventTypeEnum.Reach, EventTypeEnum.Downwind
                                dgEvents.Rows(Row).Cells(col).Style.BackColor = Color.LightGreen

                            Case EventTypeEnum.SailsUp
                                dgEvents.Rows(Row).Cells(col).Style.BackColor = Color.LightBlue

                            Case EventTypeEnum.ManualEntry
                                dgEvents.Rows(Row).Cells(col).Style.BackColor = Color.MistyRose

                            Case EventTypeEnum.Tack
                                dgEvents.Rows(Row).Cells(col).Style.BackColor = Color.Yellow

                            Case Else

                                dgEvents.Rows(Row).Cells(col).Style.BackColor = SystemColors.Window
                        End Select
                    Next

                Catch ex As Exception
                End Try
            Next


        End If
        If Not f_visible Then Visible = False

    End Sub

    ''' <summary>
    ''' When Locked, the close is cancelled and the form is only hidden; otherwise it really closes.
    ''' </summary>
    Private Sub frmEventsTable_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        'don't really close, just hide
        If Locked Then
            Visible = False
            e.Cancel = True
        End If
        RaiseEvent BringMainToFront()
    End Sub

    ''' <summary>
    ''' Escape goes through Close, so it follows the same Locked rule as the close button.
    ''' </summary>
    Private Sub frmEventsTable_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp         'Check if the pressed key is Escape
        If (e.KeyCode = Keys.Escape) Then Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' MultiSelect is off, so at most one row is selected. Any failure here is ignored without a
    ''' message.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        'delete currently selected event. 
        If dgEvents.SelectedRows.Count = 0 Then Exit Sub
        Try
            Dim idx As Integer = CInt(dgEvents.SelectedRows(0).Cells("idx").Value)
            RaiseEvent DeleteEvent(Me, AppState.Data.Events.Ev(idx))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnModify_Click(sender As Object, e As EventArgs) Handles btnModify.Click
        'modify currently selected event. 

        If dgEvents.SelectedRows.Count = 0 Then Exit Sub
        Try
            Dim idx As Integer = CInt(dgEvents.SelectedRows(0).Cells("idx").Value)

            ' The same guard as the edit icon: while AppState.IsVSparsReady is true, an event
            ' whose Attribute contains "session end", in any letter case, is refused.
            If AppState.IsVSparsReady Then
                If AppState.Data.Events.Ev(idx).Attribute.ToLower.Contains("session end") Then
                    MsgBox("Can not modify a session end event while a session is active",
                           MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)

                    Exit Sub
                End If
            End If

            RaiseEvent ModifyEvent(Me, AppState.Data.Events.Ev(idx))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Icons are supplied when a cell is painted, not stored in the DataTable. The icon column
    ''' picks an image from the row's Name text, and any name not listed gets "lap.png". Row index
    ''' -1 is the header row.
    ''' </summary>
    Private Sub dgEvents_CellFormatting(sender As Object,
                                        e As DataGridViewCellFormattingEventArgs) Handles dgEvents.CellFormatting
        If e.RowIndex < 0 Then Exit Sub
        Select Case dgEvents.Columns(e.ColumnIndex).Name
            Case "del"
                e.Value = imlIcons.Images("del")
            Case "edit"
                e.Value = imlIcons.Images("edit")
            Case "icon"
                Select Case dgEvents.Rows(e.RowIndex).Cells("Name").Value.ToString

                    Case "Manual Entry"
                        e.Value = imlIcons.Images("Manual Entry")
                    Case "Tactics"
                        e.Value = imlIcons.Images("Tactics")
                    Case "Outgate"
                        e.Value = imlIcons.Images("outgate.png")
                    Case "griping"
                        e.Value = imlIcons.Images("griping")
                    Case "delete.png"
                        e.Value = imlIcons.Images("delete.png")
                    Case "Wind shift"
                        e.Value = imlIcons.Images("Wind shift")
                    Case "Mark"
                        e.Value = imlIcons.Images("Mark")
                    Case "Boat Heading"
                        e.Value = imlIcons.Images("Boat Heading")
                    Case "Mark Position"
                        e.Value = imlIcons.Images("Mark Position")
                    Case "Idea"
                        e.Value = imlIcons.Images("Idea")
                    Case "hole.png"
                        e.Value = imlIcons.Images("hole.png")
                    Case Else
                        e.Value = imlIcons.Images("lap.png")
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Any click on a cell records that row's event in idx_selected, so the next refresh reselects
    ''' it; only the edit and del columns raise an event. Failures are reported through eh.
    ''' </summary>
    Private Sub dgEvents_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgEvents.CellContentClick
        If changing_me Then Exit Sub
        changing_me = True
        Try
            idx_selected = CInt(dgEvents.Rows(e.RowIndex).Cells("idx").Value)

            Select Case dgEvents.Columns(e.ColumnIndex).Name
                Case "edit"
                    If AppState.IsVSparsReady Then
                        If AppState.Data.Events.Ev(idx_selected).Attribute.ToLower.Contains("session end") Then
                            MsgBox("Can not modify a session end event while a session is active",
                                   MsgBoxStyle.Exclamation +
                                   MsgBoxStyle.OkOnly)
                            ' The guard must be cleared before this early exit, or every later
                            ' click would be ignored.
                            changing_me = False
                            Exit Sub
                        End If
                    End If
                    RaiseEvent ModifyEvent(Me, AppState.Data.Events.Ev(idx_selected))

                Case "del"

                    RaiseEvent DeleteEvent(Me, AppState.Data.Events.Ev(idx_selected))
            End Select
        Catch ex As Exception
            eh.Message("dgeventscontentclick: " & ex.Message, clErrorHandling.MessageTypeEnum.Exception)
        End Try
        changing_me = False
    End Sub


    ''' <summary>
    ''' Double-clicking a data cell opens that event for editing; the edit and del cells are skipped
    ''' because their single click has already acted.
    ''' </summary>
    Private Sub dgEvents_CellDouble(sender As Object, e As DataGridViewCellEventArgs) Handles dgEvents.CellDoubleClick
        If changing_me Then Exit Sub
        changing_me = True
        Try
            Select Case dgEvents.Columns(e.ColumnIndex).Name
                Case "edit", "del"
                    'ignore double click
                Case Else
                    idx_selected = CInt(dgEvents.Rows(e.RowIndex).Cells("idx").Value)
                    RaiseEvent ModifyEvent(Me, AppState.Data.Events.Ev(idx_selected))
            End Select
        Catch ex As Exception
        End Try
        changing_me = False
    End Sub
    Private Sub dgEvents_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) _
        Handles dgEvents.CellToolTipTextNeeded
        ' Only the edit and del columns have tooltips; other cells keep the grid's default.
        If f_Initializing Then Exit Sub

        If e.RowIndex < 0 Then Exit Sub
        Try
            Select Case dgEvents.Columns(e.ColumnIndex).Name
                Case "del"
                    e.ToolTipText = "Delete event"
                Case "edit"
                    e.ToolTipText = "Edit event"
            End Select
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Uses the same width formula as UpdateData. It returns early before any columns exist, and
    ''' errors while the named columns are missing are ignored.
    ''' </summary>
    Private Sub dgEvents_Resize(sender As Object, e As EventArgs) Handles dgEvents.Resize
        Try
            If IsNothing(dgEvents) Then Exit Sub
            If dgEvents.Columns.Count = 0 Then Exit Sub
            dgEvents.Columns("Comments").Width = Math.Max(dgEvents.Width - dgEvents.Columns("Date Time").Width -
            dgEvents.Columns("Name").Width - dgEvents.Columns("Attribute").Width - 5, 50)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Folder of the last export, offered as the starting folder next time if it still exists.
    ''' </summary>
    Public Property exportEventDirectory As String = ""

    ''' <summary>
    ''' Bit mask over EventType values; an event is exported only when its type value ANDed with the
    ''' mask is non-zero.
    ''' </summary>
    Public Property exportEventMask As Integer = &HFFFF

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        If Not AppState.Data.HasEvents Then Exit Sub

        Dim dlgSelect As New dlgSelectEventType
        dlgSelect.Mask = exportEventMask
        dlgSelect.StartPosition = FormStartPosition.CenterParent
        Dim dlgResponse As DialogResult = dlgSelect.ShowDialog(Me)
        ' Cancel leaves the previous mask in place.
        If dlgResponse = DialogResult.Cancel Then dlgSelect.Dispose() : Exit Sub
        exportEventMask = dlgSelect.Mask
        dlgSelect.Dispose()
        ' An empty selection resets the mask to &HFFFF and stops without writing anything.
        If exportEventMask = 0 Then exportEventMask = &HFFFF : Exit Sub
        Dim dlgSave As New SaveFileDialog
        If Not String.IsNullOrEmpty(exportEventDirectory) AndAlso IO.Directory.Exists(exportEventDirectory) Then
            dlgSave.InitialDirectory = exportEventDirectory
        End If
        dlgSave.Filter = "Event List Filx|*.eventsx|Event List File|*.events"

        ' The suggested file name starts with the date of the first event, followed by the boat
        ' name.
        Dim dt As Date = AppState.Data.Events.Ev(0).DateTime.ToString(ShortDateAndTime)
        dlgSave.FileName = $"{dt.ToString(DateMonthYearFilenamePattern)} {AppState.Data.BoatDay.BoatName}"

        dlgResponse = dlgSave.ShowDialog()
        If dlgResponse = DialogResult.Cancel Then Exit Sub

        exportEventDirectory = IO.Path.GetDirectoryName(dlgSave.FileName)

        ' Overwrites any existing file and writes UTF-8 text: a header line, then one
        ' comma-separated line per event. The Event field holds the enum name.
        Dim wtr As New IO.StreamWriter(dlgSave.FileName, False, System.Text.Encoding.UTF8)
        wtr.WriteLine("Datetime,Event,Attribute,Comment")
        For idx As Integer = 0 To UBound(AppState.Data.Events.Ev)
            ' For example, with a mask of 6 (binary 110), an event type of value 4 is written and
            ' one of value 1 is skipped.
            If (AppState.Data.Events.Ev(idx).EventType And exportEventMask) = 0 Then Continue For
            ' Commas in Attribute and Comments become semicolons, so every line keeps exactly four
            ' fields.
            wtr.WriteLine(AppState.Data.Events.Ev(idx).DateTime.ToString(AutoDateAndTime) & "," & AppState.Data.Events.Ev(idx).EventType.ToString & "," &
                          AppState.Data.Events.Ev(idx).Attribute.ToString.Replace(",", ";") & "," &
                         AppState.Data.Events.Ev(idx).Comments.ToString.Replace(",", ";"))
        Next
        wtr.Close()

        ' The file is passed to modUtilities.OpenNotepad only after the writer is closed.
        modUtilities.OpenNotepad(dlgSave.FileName)

    End Sub

End Class
