' Manages the per-sail-type iGrid tables of the wizard: it builds their column layouts, adds and
' fills rows from clNSSail objects, and finds sails by name or alias. Each NSSailType has its own
' grid, reached through Me(sailType), and every method addresses cells by column key, so the keys
' added in BuildColumns must match those written in FillSailRow and read by the lookups.
' AddSailRow writes a row's name first and then lets FillSailRow locate that row by name and
' populate it. Lookups scan rows in order, skip any row for which Me(sailType, rowIndex) is False,
' and pass the found index to ReadSailRow to build a sail. SelectedTab maps the tab control's
' current page to a sail type and back.
Imports Embedded
Imports TenTec.Windows.iGridLib

Partial Class dlgRenraNexWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True at the first row that passes the Me(sailType, rowIndex) check and has its
    ''' sk(5422) check cell set. An empty grid, or one whose rows all fail the check or are
    ''' unticked, gives False. CBool of a Nothing cell value is False, so rows never filled count as
    ''' unselected.
    ''' </summary>
    Private Function HasSelectedSail(sailType As modRenraNexModels.NSSailType) As Boolean
        If Me(sailType).Rows.Count = 0 Then
            Return False
        Else
            For rowIndex As Integer = 0 To Me(sailType).Rows.Count - 1
                If Not Me(sailType, rowIndex) Then
                    Continue For
                End If
                If CBool(Me(sailType).Rows(rowIndex).Cells(ResourceHolder.sk(5422)).Value) Then Return True
            Next
            Return False
        End If
    End Function

    ''' <summary>
    ''' Scans the grid linearly, comparing the sk(5522) name cell with sailName, and returns the
    ''' first matching index. It returns -1 when the grid is empty or nothing matches, and
    ''' FindSailByName and FillSailRow both rely on that sentinel. Rows failing Me(sailType,
    ''' rowIndex) are skipped, so a name present only in such rows also gives -1.
    ''' </summary>
    Private Function FindRowIndexByName(sailType As modRenraNexModels.NSSailType, sailName As String) As Integer
        If Me(sailType).Rows.Count = 0 Then
            Return -1
        Else
            For rowIndex As Integer = 0 To Me(sailType).Rows.Count - 1
                If Not Me(sailType, rowIndex) Then
                    Continue For
                End If
                If Me(sailType).Rows(rowIndex).Cells(ResourceHolder.sk(5522)).Value = sailName Then Return rowIndex
            Next
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Performs the same scan as FindRowIndexByName, but against the editable sk(5531) alias
    ''' column. When aliases are duplicated, the lowest row index wins.
    ''' </summary>
    Private Function FindRowIndexByAlias(sailType As modRenraNexModels.NSSailType, sailAlias As String) As Integer
        If Me(sailType).Rows.Count = 0 Then
            Return -1
        Else
            For rowIndex As Integer = 0 To Me(sailType).Rows.Count - 1
                If Not Me(sailType, rowIndex) Then
                    Continue For
                End If
                If Me(sailType).Rows(rowIndex).Cells(ResourceHolder.sk(5531)).Value = sailAlias Then Return rowIndex
            Next
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Searches the grids in the order of modRenraNexModels.NSSailTypes and returns the sail from
    ''' the first grid with a row of that name. A name repeated across grids therefore resolves to
    ''' the earlier type, and Nothing comes back when no grid matches.
    ''' </summary>
    Public Function GetSailFromName(sailName As String) As modRenraNexModels.clNSSail
        For Each sailType As modRenraNexModels.NSSailType In modRenraNexModels.NSSailTypes
            Dim sail As modRenraNexModels.clNSSail = FindSailByName(sailType, sailName)
            If Not IsNothing(sail) Then
                Return sail
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Guards the -1 not-found case, so ReadSailRow is only ever called with an index that
    ''' FindRowIndexByName actually returned.
    ''' </summary>
    Private Function FindSailByName(sailType As modRenraNexModels.NSSailType, sailName As String) As modRenraNexModels.clNSSail
        Dim rowIndex As Integer = FindRowIndexByName(sailType, sailName)
        If rowIndex < 0 Then
            Return Nothing
        Else
            Return ReadSailRow(sailType, rowIndex)
        End If
    End Function

    ''' <summary>
    ''' Alias counterpart of GetSailFromName, with the same first-grid-wins order and Nothing when
    ''' no grid has the alias.
    ''' </summary>
    Public Function GetSailFromAlias(sailAlias As String) As modRenraNexModels.clNSSail
        For Each sailType As modRenraNexModels.NSSailType In modRenraNexModels.NSSailTypes
            Dim sail As modRenraNexModels.clNSSail = FindSailByAlias(sailType, sailAlias)
            If Not IsNothing(sail) Then
                Return sail
            End If
        Next
        Return Nothing
    End Function

    Private Function FindSailByAlias(sailType As modRenraNexModels.NSSailType, sailAlias As String) As modRenraNexModels.clNSSail
        Dim rowIndex As Integer = FindRowIndexByAlias(sailType, sailAlias)
        If rowIndex < 0 Then
            Return Nothing
        Else
            Return ReadSailRow(sailType, rowIndex)
        End If
    End Function

    ''' <summary>
    ''' Falls back to Upwind when no grid holds the name, so the result alone cannot tell a missing
    ''' sail from a real Upwind sail.
    ''' </summary>
    Public Function GetSailTypeFromName(sailName As String) As modRenraNexModels.NSSailType
        Dim sail As modRenraNexModels.clNSSail = GetSailFromName(sailName)
        If IsNothing(sail) Then
            Return modRenraNexModels.NSSailType.Upwind
        Else
            Return sail.type
        End If
    End Function

    ''' <summary>
    ''' Maps tabReaching and tabDownwind to their types, and any other page reads as Upwind. No tab
    ''' is tied to UpwindReef, so setting UpwindReef selects tabUpwind. For example, with tabUpwind
    ''' showing, the getter returns Upwind, which differs from UpwindReef, so the setter assigns
    ''' tabUpwind again.
    ''' </summary>
    Public Property SelectedTab As modRenraNexModels.NSSailType
        Get
            If tbcMain.SelectedTab Is tabReaching Then
                Return modRenraNexModels.NSSailType.Reaching
            ElseIf tbcMain.SelectedTab Is tabDownwind Then
                Return modRenraNexModels.NSSailType.Downwind
            Else
                Return modRenraNexModels.NSSailType.Upwind
            End If
        End Get
        Set(value As modRenraNexModels.NSSailType)
            ' Skips the assignment when the current page already maps to the requested type.
            If SelectedTab = value Then
                Return
            End If
            If value = modRenraNexModels.NSSailType.Reaching Then
                tbcMain.SelectedTab = tabReaching
            ElseIf value = modRenraNexModels.NSSailType.Downwind Then
                tbcMain.SelectedTab = tabDownwind
            Else
                tbcMain.SelectedTab = tabUpwind
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the columns of every grid, one grid per value of the NSSailType enum, adding
    ''' columns in display order. FillSailRow writes to these same keys, so adding, removing or
    ''' renaming a column needs the matching change there. Clearing the columns first makes the
    ''' method repeatable, and BeginUpdate/EndUpdate wrap the changes to each grid.
    ''' </summary>
    Private Sub BuildColumns()
        For Each sailType As modRenraNexModels.NSSailType In [Enum].GetValues(GetType(modRenraNexModels.NSSailType))
            Me(sailType).BeginUpdate()
            Me(sailType).Cols.Clear()
            Me(sailType).ImageList = imlImageList

            ' Selection check column with an empty header; HasSelectedSail reads this key, and
            ' FillSailRow sets it from sail.selected.
            With Me(sailType).Cols.Add(ResourceHolder.sk(5422), "")
                .CellStyle.Type = iGCellType.Check
                .CellStyle.ImageAlign = iGContentAlignment.MiddleCenter
                .CellStyle.SingleClickEdit = iGBool.True
                .CellStyle.ReadOnly = iGBool.False
                .MinWidth = 40
            End With

            ' Read-only name column. Its value is what FindRowIndexByName matches on, and the user
            ' cannot edit it in the grid.
            With Me(sailType).Cols.Add(ResourceHolder.sk(5522), ResourceHolder.sk(5522))
                .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                .CellStyle.ReadOnly = iGBool.True
                .CellStyle.BackColor = SystemColors.ControlLightLight
            End With

            ' Editable alias column, searched by FindRowIndexByAlias and filled from sail.alias.
            With Me(sailType).Cols.Add(ResourceHolder.sk(5531), ResourceHolder.sk(5531))
                .CellStyle.Type = iGCellType.Text
                .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                .CellStyle.ReadOnly = iGBool.False
            End With

            ' Only Downwind grids get the sk(5542) check column, which FillSailRow fills from
            ' sail.asym under the same type test.
            If sailType = modRenraNexModels.NSSailType.Downwind Then
                With Me(sailType).Cols.Add(ResourceHolder.sk(5542), ResourceHolder.sk(5542))
                    .CellStyle.Type = iGCellType.Check
                    .CellStyle.ImageAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.SingleClickEdit = iGBool.True
                    .CellStyle.ReadOnly = iGBool.False
                End With
            End If

            ' UpwindReef grids get no sk(5551) column, and FillSailRow skips sailArea for that
            ' type to match.
            If Not sailType = modRenraNexModels.NSSailType.UpwindReef Then
                With Me(sailType).Cols.Add(ResourceHolder.sk(5551), ResourceHolder.sk(5568))
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.False
                End With
            End If

            ' Adds one editable column per WIND_VARS entry, keyed by the entry itself. For
            ' UpwindReef the sk(1461) and sk(1474) entries are skipped; FillSailRow writes maxAws
            ' and maxTws to those two keys and guards them with the same type test.
            For Each windVar As String In modRenraNexModels.WIND_VARS
                If sailType = modRenraNexModels.NSSailType.UpwindReef AndAlso (windVar = ResourceHolder.sk(1461) Or windVar = ResourceHolder.sk(1474)) Then
                    Continue For
                End If

                ' Builds the header from the key with two substitutions, so the column key stays
                ' the raw WIND_VARS entry while the visible text differs.
                Dim header As String = windVar.Replace(ResourceHolder.sk(5589), ResourceHolder.sk(5596)).Replace(ResourceHolder.sk(5607), ResourceHolder.sk(5614))
                With Me(sailType).Cols.Add(windVar, header)
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.False
                End With

                ' For Upwind and Reaching, sk(5625) is inserted directly after the sk(1461)
                ' column, so the targAws value FillSailRow writes there sits next to maxAws.
                If (sailType = modRenraNexModels.NSSailType.Upwind Or sailType = modRenraNexModels.NSSailType.Reaching) And windVar = ResourceHolder.sk(1461) Then
                    With Me(sailType).Cols.Add(ResourceHolder.sk(5625), ResourceHolder.sk(5640))
                        .CellStyle.Type = iGCellType.Text
                        .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                        .CellStyle.ReadOnly = iGBool.False
                    End With
                End If

                ' Reaching and Downwind likewise get sk(5659), holding targAwa, directly after the
                ' sk(1516) column where maxAwa is written.
                If (sailType = modRenraNexModels.NSSailType.Reaching Or sailType = modRenraNexModels.NSSailType.Downwind) And windVar = ResourceHolder.sk(1516) Then
                    With Me(sailType).Cols.Add(ResourceHolder.sk(5659), ResourceHolder.sk(5674))
                        .CellStyle.Type = iGCellType.Text
                        .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                        .CellStyle.ReadOnly = iGBool.False
                    End With
                End If
            Next

            ' Reaching and Downwind share two check columns, filled from lightAirCorner and
            ' triangle, plus the sk(5864) miter depth column. Reaching also gets the sk(5774),
            ' sk(5794) and sk(5814) columns that Upwind has.
            If sailType = modRenraNexModels.NSSailType.Reaching Or sailType = modRenraNexModels.NSSailType.Downwind Then
                With Me(sailType).Cols.Add(ResourceHolder.sk(5693), ResourceHolder.sk(5722))
                    .CellStyle.Type = iGCellType.Check
                    .CellStyle.ImageAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.SingleClickEdit = iGBool.True
                    .CellStyle.ReadOnly = iGBool.False
                End With

                With Me(sailType).Cols.Add(ResourceHolder.sk(5757), ResourceHolder.sk(5757))
                    .CellStyle.Type = iGCellType.Check
                    .CellStyle.ImageAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.SingleClickEdit = iGBool.True
                    .CellStyle.ReadOnly = iGBool.False
                End With

                If sailType = modRenraNexModels.NSSailType.Reaching Then
                    With Me(sailType).Cols.Add(ResourceHolder.sk(5774), ResourceHolder.sk(5779))
                        .CellStyle.Type = iGCellType.Text
                        .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                        .CellStyle.ReadOnly = iGBool.False
                    End With

                    With Me(sailType).Cols.Add(ResourceHolder.sk(5794), ResourceHolder.sk(5799))
                        .CellStyle.Type = iGCellType.Text
                        .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                        .CellStyle.ReadOnly = iGBool.False
                    End With

                    ' FillSailRow writes sail.AspectRatio here, and the cell is read-only in the
                    ' grid.
                    With Me(sailType).Cols.Add(ResourceHolder.sk(5814), ResourceHolder.sk(5837))
                        .CellStyle.Type = iGCellType.Text
                        .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                        .CellStyle.ReadOnly = iGBool.True
                    End With
                End If

                With Me(sailType).Cols.Add(ResourceHolder.sk(5864), ResourceHolder.sk(5885))
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.False
                End With
            ElseIf sailType = modRenraNexModels.NSSailType.Upwind Then
                ' Upwind gets the sk(5774)/sk(5794)/sk(5814) trio plus sk(5934) for midCamber,
                ' sk(5864) for miterDepth and sk(6000) for adjustedModulous. The last column's
                ' header is built with String.Format.
                With Me(sailType).Cols.Add(ResourceHolder.sk(5774), ResourceHolder.sk(5779))
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.False
                End With

                With Me(sailType).Cols.Add(ResourceHolder.sk(5794), ResourceHolder.sk(5799))
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.False
                End With

                With Me(sailType).Cols.Add(ResourceHolder.sk(5814), ResourceHolder.sk(5837))
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.True
                End With

                With Me(sailType).Cols.Add(ResourceHolder.sk(5934), ResourceHolder.sk(5953))
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.False
                End With

                With Me(sailType).Cols.Add(ResourceHolder.sk(5864), ResourceHolder.sk(5885))
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.False
                End With

                With Me(sailType).Cols.Add(ResourceHolder.sk(6000), String.Format(ResourceHolder.sk(6033), ResourceHolder.sk(6072)))
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.False
                End With
            End If

            ' Load share column for every type except UpwindReef, matching the guard in
            ' FillSailRow.
            If Not sailType = modRenraNexModels.NSSailType.UpwindReef Then
                With Me(sailType).Cols.Add(ResourceHolder.sk(6077), ResourceHolder.sk(6096))
                    .CellStyle.Type = iGCellType.Text
                    .CellStyle.TextAlign = iGContentAlignment.MiddleCenter
                    .CellStyle.ReadOnly = iGBool.False
                End With
            End If

            ' Read-only column fixed at 60 pixels that FillSailRow always clears; AllowSizing
            ' False stops the user from resizing it.
            With Me(sailType).Cols.Add(ResourceHolder.sk(6141), ResourceHolder.sk(6141), 60)
                .CellStyle.ReadOnly = iGBool.True
                .MinWidth = 60
                .AllowSizing = False
            End With

            ' Hidden column that keeps the sail style as XML text in each row without displaying
            ' it; FillSailRow writes it.
            With Me(sailType).Cols.Add(ResourceHolder.sk(6152), "")
                .Visible = False
            End With

            If Not sailType = modRenraNexModels.NSSailType.UpwindReef Then
                ' Image column drawn from SailImageList, 34 pixels wide and not resizable;
                ' UpwindReef grids have none.
                With Me(sailType).Cols.Add(ResourceHolder.sk(3468), "", 34)
                    .CellStyle.ImageList = SailImageList
                    .CellStyle.ImageAlign = iGContentAlignment.MiddleCenter
                    .MinWidth = 34
                    .AllowSizing = False
                End With
            End If

            ' Makes rows a fixed 32 pixels that the user cannot resize, hides the row header, and
            ' uses whole-row mode with selection disabled.
            Me(sailType).DefaultRow.Height = 32
            Me(sailType).RowHeader.Visible = False
            Me(sailType).RowResizeMode = iGRowResizeMode.NotAllowed
            Me(sailType).RowMode = True
            Me(sailType).SelectionMode = iGSelectionMode.None

            ' Styles the headers and sets minimum widths. The check column keeps its minimum of 40
            ' and the image column its 34, while every other column, the hidden style column
            ' included, gets a minimum of 60.
            For Each col As iGCol In Me(sailType).Cols
                col.AllowMoving = False
                ' Creates a new bold Font for each column, based on the grid's own font.
                col.ColHdrStyle.Font = New Font(Me(sailType).Font, FontStyle.Bold)
                col.ColHdrStyle.TextAlign = iGContentAlignment.MiddleCenter
                If col.Key <> ResourceHolder.sk(5422) And col.Key <> ResourceHolder.sk(6141) And col.Key <> ResourceHolder.sk(3468) Then col.MinWidth = 60
            Next

            Me(sailType).SingleClickEdit = True
            Me(sailType).EndUpdate()
            ' ApplyColumnVisibility and AutoWidthColumns run after EndUpdate, on the finished
            ' column set of this grid.
            ApplyColumnVisibility(sailType)
            AutoWidthColumns(sailType)
        Next
    End Sub

    Private Sub ClearRows(sailType As modRenraNexModels.NSSailType)
        Me(sailType).Rows.Clear()
    End Sub

    ''' <summary>
    ''' Empties the grids listed in NSSailTypes and leaves their columns in place, so BuildColumns
    ''' need not be run again.
    ''' </summary>
    Private Sub ClearAllRows()
        For Each sailType As modRenraNexModels.NSSailType In modRenraNexModels.NSSailTypes
            ClearRows(sailType)
        Next
    End Sub

    ''' <summary>
    ''' Adds a row for sail and fills it, and a Nothing sail adds nothing. The name cell is written
    ''' first because FillSailRow locates the row through FindRowIndexByName.
    ''' </summary>
    Private Sub AddSailRow(sailType As modRenraNexModels.NSSailType, sail As modRenraNexModels.clNSSail)
        Try
            If IsNothing(sail) Then
                Return
            End If
            Me(sailType).BeginUpdate()
            With Me(sailType).Rows.Add()
                .Cells(ResourceHolder.sk(5522)).Value = sail.name
            End With
            FillSailRow(sailType, sail)
            Me(sailType).EndUpdate()
        Catch ex As Exception
            ' Catches exceptions without rethrowing and still calls EndUpdate to close the grid's
            ' update batch.
            Me(sailType).EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Writes sail's fields into its existing row, found by name. A Nothing sail, an empty name, or
    ''' a name with no row returns without changes. Type tests mirror BuildColumns, so only columns
    ''' that the grid has are touched.
    ''' </summary>
    Private Sub FillSailRow(sailType As modRenraNexModels.NSSailType, sail As modRenraNexModels.clNSSail)
        ' Tracks whether BeginUpdate ran, so the Catch block calls EndUpdate only to balance a
        ' real BeginUpdate, for example when the row lookup throws first.
        Dim updateBegun As Boolean = False
        Try
            If IsNothing(sail) OrElse sail.name = "" Then
                Return
            End If

            Dim rowIndex As Integer = FindRowIndexByName(sailType, sail.name)
            If rowIndex = -1 Then Return

            Me(sailType).BeginUpdate()
            updateBegun = True
            With Me(sailType).Rows(rowIndex)
                .Cells(ResourceHolder.sk(5422)).Value = sail.selected
                .Cells(ResourceHolder.sk(5531)).Value = sail.[alias]
                If sailType = modRenraNexModels.NSSailType.Downwind Then .Cells(ResourceHolder.sk(5542)).Value = sail.asym
                If sailType = modRenraNexModels.NSSailType.Reaching Or sailType = modRenraNexModels.NSSailType.Downwind Then .Cells(ResourceHolder.sk(5693)).Value = sail.lightAirCorner
                If sailType = modRenraNexModels.NSSailType.Reaching Or sailType = modRenraNexModels.NSSailType.Downwind Then .Cells(ResourceHolder.sk(5757)).Value = sail.triangle
                If Not sailType = modRenraNexModels.NSSailType.UpwindReef Then
                    ' A NaN sailArea leaves whatever the cell already held, because this column is
                    ' not reset first.
                    If Not Double.IsNaN(sail.sailArea) Then .Cells(ResourceHolder.sk(5551)).Value = sail.sailArea
                End If

                ' Blanks every wind column present in this grid first, so a NaN value below leaves
                ' the cell empty instead of stale. KeyExists is needed because UpwindReef grids
                ' lack two of these columns.
                For Each windVar As String In modRenraNexModels.WIND_VARS
                    If Me(sailType).Cols.KeyExists(windVar) Then .Cells(windVar).Value = ""
                Next

                If Not Double.IsNaN(sail.minAws) Then .Cells(ResourceHolder.sk(1428)).Value = sail.minAws
                If Not Double.IsNaN(sail.minTws) Then .Cells(ResourceHolder.sk(1441)).Value = sail.minTws
                If Not sailType = modRenraNexModels.NSSailType.UpwindReef Then
                    ' maxAws and maxTws go to the sk(1461) and sk(1474) columns, which UpwindReef
                    ' grids lack.
                    If Not Double.IsNaN(sail.maxAws) Then .Cells(ResourceHolder.sk(1461)).Value = sail.maxAws
                    If Not Double.IsNaN(sail.maxTws) Then .Cells(ResourceHolder.sk(1474)).Value = sail.maxTws
                End If
                If Not Double.IsNaN(sail.minTwa) Then .Cells(ResourceHolder.sk(1503)).Value = sail.minTwa
                If Not Double.IsNaN(sail.minAwa) Then .Cells(ResourceHolder.sk(1490)).Value = sail.minAwa
                If Not Double.IsNaN(sail.maxTwa) Then .Cells(ResourceHolder.sk(1529)).Value = sail.maxTwa
                If Not Double.IsNaN(sail.maxAwa) Then .Cells(ResourceHolder.sk(1516)).Value = sail.maxAwa

                ' From here on, each value writes an explicit empty string on NaN rather than
                ' relying on an earlier reset.
                If sailType = modRenraNexModels.NSSailType.Upwind Or sailType = modRenraNexModels.NSSailType.Reaching Then
                    If Not Double.IsNaN(sail.targAws) Then
                        .Cells(ResourceHolder.sk(5625)).Value = sail.targAws
                    Else
                        .Cells(ResourceHolder.sk(5625)).Value = ""
                    End If
                End If

                If sailType = modRenraNexModels.NSSailType.Reaching Or sailType = modRenraNexModels.NSSailType.Downwind Then
                    If Not Double.IsNaN(sail.targAwa) Then
                        .Cells(ResourceHolder.sk(5659)).Value = sail.targAwa
                    Else
                        .Cells(ResourceHolder.sk(5659)).Value = ""
                    End If
                End If

                If Not sailType = modRenraNexModels.NSSailType.UpwindReef Then
                    If Not Double.IsNaN(sail.miterDepth) Then
                        ' Concatenates miterDepth with the sk(6169) suffix through the
                        ' culture-sensitive string conversion of &, so the cell holds text rather
                        ' than a Double. For example, 12.5 becomes "12.5" followed by that suffix.
                        ' midCamber below is stored the same way.
                        .Cells(ResourceHolder.sk(5864)).Value = sail.miterDepth & ResourceHolder.sk(6169)
                    Else
                        .Cells(ResourceHolder.sk(5864)).Value = ""
                    End If
                End If

                ' LL, LP and AspectRatio are written only for Upwind and Reaching, the types that
                ' have these columns.
                If sailType = modRenraNexModels.NSSailType.Upwind Or sailType = modRenraNexModels.NSSailType.Reaching Then
                    If Not Double.IsNaN(sail.LL) Then
                        .Cells(ResourceHolder.sk(5774)).Value = sail.LL
                    Else
                        .Cells(ResourceHolder.sk(5774)).Value = ""
                    End If
                    If Not Double.IsNaN(sail.LP) Then
                        .Cells(ResourceHolder.sk(5794)).Value = sail.LP
                    Else
                        .Cells(ResourceHolder.sk(5794)).Value = ""
                    End If
                    ' AspectRatio goes through CDbl only for the NaN test and is stored as
                    ' returned.
                    If Not Double.IsNaN(CDbl(sail.AspectRatio)) Then
                        .Cells(ResourceHolder.sk(5814)).Value = sail.AspectRatio
                    Else
                        .Cells(ResourceHolder.sk(5814)).Value = ""
                    End If
                End If

                If sailType = modRenraNexModels.NSSailType.Upwind Then
                    If Not Double.IsNaN(sail.midCamber) Then
                        .Cells(ResourceHolder.sk(5934)).Value = sail.midCamber & ResourceHolder.sk(6169)
                    Else
                        .Cells(ResourceHolder.sk(5934)).Value = ""
                    End If
                    If Not Double.IsNaN(sail.adjustedModulous) Then
                        .Cells(ResourceHolder.sk(6000)).Value = sail.adjustedModulous
                    Else
                        .Cells(ResourceHolder.sk(6000)).Value = ""
                    End If
                End If

                If Not sailType = modRenraNexModels.NSSailType.UpwindReef Then
                    ' Shows the load share only when IsValidLoadShareValue, converted with CBool,
                    ' accepts it; otherwise the cell is blanked.
                    If CBool(modRenraNexModels.IsValidLoadShareValue(sail.loadShare)) Then
                        .Cells(ResourceHolder.sk(6077)).Value = sail.loadShare
                    Else
                        .Cells(ResourceHolder.sk(6077)).Value = ""
                    End If
                End If

                ' Always clears the fixed 60-pixel column, then stores the style as XML in the
                ' hidden column. Because this runs last, an exception here leaves the earlier
                ' cells already written.
                .Cells(ResourceHolder.sk(6141)).Value = ""
                .Cells(ResourceHolder.sk(6152)).Value = sail.style.ToXml().ToString()
            End With
            Me(sailType).EndUpdate()
        Catch ex As Exception
            ' Errors are caught without rethrowing, and EndUpdate runs only if BeginUpdate did.
            If updateBegun Then Me(sailType).EndUpdate()
        End Try
    End Sub
End Class
