' Moves sail definitions between the dialog's per-sail-type grids and project objects, and turns
' the checked sails into a crossover file. LoadProject fills each grid from a clNSProject, loading
' its polar when the path differs, then sorts and sizes the grid. The Project property reads the
' grids back into a new project. AddUpdateSailWindValues derives a sail's wind bounds from sampled
' points and adds or refreshes its row. ExportCrossover validates the checked rows, makes sure the
' chart holds the project's polar, builds each selected sail's outline in true wind, and hands the
' map to the project to write and reopen. The helpers share the flags _trueWindChecked,
' _appWindChecked, _autoComputeWind and _hideUnselected, and the _cellErrors array is
' re-dimensioned to each grid's size before its rows are validated.
Imports CommonFilesUtil
Imports CrossoverChart.modRenraNexModels
Imports Embedded
Imports TenTec.Windows.iGridLib

Partial Public Class dlgRenraNexWizard
    Inherits System.Windows.Forms.Form

    'controls

    'private members

    Private Sub ApplyColumnVisibility(ByVal tabIndex As NSSailType)

        ' Copies the wind radio buttons into the shared flags before any column rule below reads
        ' them.
        If rdbWind_True.Checked Then _trueWindChecked = True
        If rdbWind_App.Checked Then _appWindChecked = True

        ' Visibility changes are batched between BeginUpdate and EndUpdate, so the grid redraws
        ' once instead of once per column.
        Me(tabIndex).BeginUpdate()


        ' Each rule checks KeyExists first, so a grid that lacks a column is skipped instead of
        ' failing on the keyed lookup. These four columns follow the true-wind flag.
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(1441)) Then Me(tabIndex).Cols(ResourceHolder.sk(1441)).Visible = _trueWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(1474)) Then Me(tabIndex).Cols(ResourceHolder.sk(1474)).Visible = _trueWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(1503)) Then Me(tabIndex).Cols(ResourceHolder.sk(1503)).Visible = _trueWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(1529)) Then Me(tabIndex).Cols(ResourceHolder.sk(1529)).Visible = _trueWindChecked

        ' These six columns follow the apparent-wind flag.
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(1428)) Then Me(tabIndex).Cols(ResourceHolder.sk(1428)).Visible = _appWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(1461)) Then Me(tabIndex).Cols(ResourceHolder.sk(1461)).Visible = _appWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(1490)) Then Me(tabIndex).Cols(ResourceHolder.sk(1490)).Visible = _appWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(1516)) Then Me(tabIndex).Cols(ResourceHolder.sk(1516)).Visible = _appWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(5625)) Then Me(tabIndex).Cols(ResourceHolder.sk(5625)).Visible = _appWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(5659)) Then Me(tabIndex).Cols(ResourceHolder.sk(5659)).Visible = _appWindChecked


        ' These two columns depend only on _autoComputeWind. The ones after also need the
        ' apparent-wind flag.
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(5934)) Then Me(tabIndex).Cols(ResourceHolder.sk(5934)).Visible = _autoComputeWind
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(5864)) Then Me(tabIndex).Cols(ResourceHolder.sk(5864)).Visible = _autoComputeWind
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(5774)) Then Me(tabIndex).Cols(ResourceHolder.sk(5774)).Visible = _autoComputeWind And _appWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(5794)) Then Me(tabIndex).Cols(ResourceHolder.sk(5794)).Visible = _autoComputeWind And _appWindChecked
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(6000)) Then Me(tabIndex).Cols(ResourceHolder.sk(6000)).Visible = _autoComputeWind And _appWindChecked
        ' This column is also hidden on the UpwindReef grid. AutoWidthColumns skips the same key,
        ' so its width is left as set elsewhere.
        If Me(tabIndex).Cols.KeyExists(ResourceHolder.sk(3468)) Then Me(tabIndex).Cols(ResourceHolder.sk(3468)).Visible = _autoComputeWind And _appWindChecked And Not tabIndex = NSSailType.UpwindReef

        Me(tabIndex).EndUpdate()

    End Sub

    ''' <summary>
    ''' Applies the same hide flag to every grid in NSSailTypes order.
    ''' </summary>
    Private Sub ApplyRowVisibilityToAll(ByVal bVal As Boolean)

        Dim sts As NSSailType
        For Each sts In NSSailTypes


            ApplyRowVisibility(sts, bVal)
        Next sts

    End Sub

    ''' <summary>
    ''' When bVal is True, the selection column is hidden and a row stays visible only if its cell
    ''' in that column is True. Rows for which Me(tabIndex, row) is False always stay visible. When
    ''' bVal is False, every row and the column are shown. Example: with bVal True, a row whose
    ''' Me(tabIndex, row) is True and whose cell is False is hidden.
    ''' </summary>
    Private Sub ApplyRowVisibility(ByVal tabIndex As NSSailType, ByVal bVal As Boolean)

        ' The column is updated before the empty-grid return, so toggling the flag still shows or
        ' hides it on an empty grid.
        Me(tabIndex).Cols(ResourceHolder.sk(5422)).Visible = Not bVal
        If Me(tabIndex).Rows.Count = 0 Then Return
        For lRow As Integer = 0 To Me(tabIndex).Rows.Count - 1
            If Not bVal OrElse Not Me(tabIndex, lRow) Then
                Me(tabIndex).Rows(lRow).Visible = True
            Else
                ' CBool of an empty cell value (Nothing) gives False, so such a row is hidden.
                Me(tabIndex).Rows(lRow).Visible = CBool(Me(tabIndex).Rows(lRow).Cells(ResourceHolder.sk(5422)).Value)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Sorts a grid by the key of one column and then rebuilds the per-row state that depends on
    ''' row positions. Afterwards it re-applies row visibility and refreshes edit state, validation
    ''' and fonts.
    ''' </summary>
    Private Sub SortSailRows(ByVal tabIndex As NSSailType)

        ' An empty grid returns before sorting, so this tab's _cellErrors keeps whatever size it
        ' had.
        If Me(tabIndex).Rows.Count = 0 Then Return

        Me(tabIndex).SortObject.Clear()

        Me(tabIndex).SortObject.Add(Me(tabIndex).Cols(ResourceHolder.sk(5522)).Key)
        Me(tabIndex).Sort()

        ' ReDim without Preserve discards every earlier entry for this tab. The new array is sized
        ' to the grid's rows and columns after the sort has reordered the rows.
        ReDim _cellErrors(tabIndex)(Me(tabIndex).Rows.Count - 1, Me(tabIndex).Cols.Count - 1)

        ApplyRowVisibility(tabIndex, _hideUnselected)

        For iRow As Integer = 0 To Me(tabIndex).Rows.Count - 1

            If Not Me(tabIndex, iRow) Then Continue For
            UpdateRowEditState(tabIndex, iRow)
            ' Nothing is passed where ExportCrossover passes a list to collect messages, and the
            ' return value is not used here.
            ValidateRow(tabIndex, iRow, Nothing)
            UpdateRowFonts(tabIndex, iRow)

        Next iRow

    End Sub



    ''' <summary>
    ''' Runs AutoWidthColumns on every sail-type grid.
    ''' </summary>
    Private Sub AutoWidthAllSails()
        For Each idx As NSSailType In NSSailTypes
            AutoWidthColumns(idx)
        Next
    End Sub

    Private Sub AutoWidthColumns(idx As NSSailType)

        For iCol As Integer = 0 To Me(idx).Cols.Count - 1
            ' This column is excluded from auto-width, matching its special treatment in
            ' ApplyColumnVisibility.
            If Me(idx).Cols(iCol).Key = ResourceHolder.sk(3468) Then Continue For
            Me(idx).Cols(iCol).AutoWidth()
        Next iCol

    End Sub

    ''' <summary>
    ''' Each read builds a new clNSProject from the dialog's wind mode, polar path and polar type.
    ''' Sails are then appended grid by grid in NSSailTypes order and row by row within a grid. Rows
    ''' where Me(idx, row) is False are skipped, and a Nothing result from ReadSailRow is dropped.
    ''' Changes made to the returned object do not flow back to the grids.
    ''' </summary>
    Public ReadOnly Property Project As clNSProject
        Get
            Dim ret As clNSProject = New clNSProject

            ret.WindMode = Me.WindMode
            ret.RelativePolarFilePath = Me.RelativePolarFilePath
            ret.PolarType = Me.PolarType
            For Each idx As NSSailType In NSSailTypes

                If Me(idx).Rows.Count = 0 Then Continue For

                Dim lrow As Integer
                For lrow = 0 To Me(idx).Rows.Count - 1
                    If Not Me(idx, lrow) Then Continue For
                    Dim s0 As clNSSail = ReadSailRow(idx, lrow)
                    If Not IsNothing(s0) Then ret.Sails.Add(s0)

                Next

            Next

            Return ret

        End Get

    End Property


    ''' <summary>
    ''' Returns True with nothing changed when p is Nothing. Otherwise it applies the wind mode,
    ''' maybe reloads the polar, rebuilds every grid, and marks the dialog as saved but needing
    ''' apply. Any exception is returned through err with False, and grids already rebuilt by then
    ''' keep their new rows.
    ''' </summary>
    Private Function LoadProject(ByVal p As clNSProject, ByRef err As String) As Boolean

        Dim lResult As Boolean
        Try
            err = ""

            If IsNothing(p) Then
                Return True
            End If

            Me.WindMode = p.WindMode

            'try to load polar
            If Not p.RelativePolarFilePath = "" AndAlso Not p(Me.RootDir) = Me.AbsolutePolarFilePath Then

                ' The polar is reloaded only when the project has a relative path and its indexer
                ' called with RootDir differs from AbsolutePolarFilePath. Reopening a project that
                ' points at the already loaded polar therefore keeps it.
                lResult = _crossoverChart.LoadPolarFromFile(p(Me.RootDir), p.PolarType)
                If lResult Then
                    _crossoverChart.RefreshPolarLinesAndLabels()
                    Me.RelativePolarFilePath = p.RelativePolarFilePath
                    Me.PolarType = p.PolarType
                Else
                    ' After a failed load, the dialog's path and type are reset and the chart's
                    ' polar is cleared, so dialog and chart agree that no polar is loaded.
                    Me.RelativePolarFilePath = ""
                    Me.PolarType = JalneRel.PolarFileFormatEnum.Na
                    _crossoverChart.ClearPolar()

                End If

            End If


            ' Every grid is cleared, even one whose type has no sails in p, so rows from an
            ' earlier project do not survive. The inner loop scans all sails once per type.
            For Each idx As NSSailType In NSSailTypes
                ClearRows(idx)

                For Each s0 As clNSSail In p.Sails
                    If Not s0.type = idx Then Continue For
                    AddSailRow(s0.type, s0)

                Next

                SortSailRows(idx)
                AutoWidthColumns(idx)
            Next

            UpdateTabTitles()

            ' Loading counts as a clean state for saving, but the chart still has to be updated
            ' from the new rows.
            Me.NeedsSaving = False
            Me.NeedsApply = True

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Builds a crossover from the checked rows. The steps are: validate every checked row, stop
    ''' with messages if any fail, make sure the chart has the project's polar, map each selected
    ''' sail to outline points in TWS (X) and TWA (Y), then create and reopen the crossover file.
    ''' ishistorical adds the Historical flag to the messages and is passed on to OpenAddCrossover.
    ''' </summary>
    Private Sub ExportCrossover(ishistorical As Boolean)

        ' With no selected rows it returns silently, before the wait cursor is set.
        If Not Me.HasSelectedRows Then Return

        Me.Cursor = Cursors.WaitCursor
        _errorHandler.Message(ResourceHolder.sk(8020), clErrorHandling.MessageTypeEnum.Hourglass)

        Dim errMsg As String = ""
        Dim bReady As Boolean
        Dim errors As New List(Of String)
        Dim errorTabs As New List(Of NSSailType)

        For Each sailType As NSSailType In NSSailTypes
            ' Each grid's error array is rebuilt at its current size before its rows are
            ' validated, so the stored errors reflect only this export.
            ReDim _cellErrors(sailType)(Me(sailType).Rows.Count - 1, Me(sailType).Cols.Count - 1)
            For lRow As Integer = 0 To Me(sailType).Rows.Count - 1
                ' A row is validated only if Me(sailType, row) is True and IsRowChecked is True.
                If Not Me(sailType, lRow) Then Continue For
                If Not IsRowChecked(sailType, lRow) Then Continue For
                Dim rowErrors As New List(Of String)
                bReady = ValidateRow(sailType, lRow, rowErrors)
                If Not bReady Then
                    errors.AddRange(rowErrors.ToArray())
                    ' errorTabs keeps the first-seen order, which follows NSSailTypes, so the
                    ' first grid with a failing row is the one brought forward.
                    If Not errorTabs.Contains(sailType) Then errorTabs.Add(sailType)
                End If
            Next
        Next

        If errorTabs.Count > 0 Then Me.SelectedTab = errorTabs(0)

        If errors.Count > 0 Then
            ' The hourglass message joins every error. Only the historical message uses the list
            ' trimmed to ten entries plus a closing note. Example: 14 errors give 10 lines and the
            ' note.
            _errorHandler.Message(ResourceHolder.sk(8117) & String.Join(ResourceHolder.sk(6072), errors), clErrorHandling.MessageTypeEnum.Hourglass)
            If errors.Count > 10 Then
                errors = errors.Take(10).ToList()
                errors.Add(ResourceHolder.sk(8267))
            End If
            Me.Cursor = Cursors.Default
            If ishistorical Then _errorHandler.Message(ResourceHolder.sk(8274) & String.Join(ResourceHolder.sk(6072), errors), clErrorHandling.MessageTypeEnum.Historical)
            Return
        End If

        ' A snapshot of the grids. Its sails are what get mapped and saved below.
        Dim p0 As clNSProject = Me.Project
        ' If the chart's polar path differs from the project's path, the chart polar is cleared
        ' and reloaded from AbsolutePolarFilePath with the dialog's PolarType before anything is
        ' mapped.
        If Not p0(Me.RootDir) = _crossoverChart.PolarFilePath Then
            _crossoverChart.ClearPolar()
            bReady = _crossoverChart.LoadPolarFromFile(Me.AbsolutePolarFilePath, Me.PolarType)
            If Not bReady OrElse Not Me.HasPolar Then
                Me.Cursor = Cursors.Default
                ' Message type flags are combined by addition. IIf adds Historical only when
                ' ishistorical is set.
                _errorHandler.Message(ResourceHolder.sk(8420), clErrorHandling.MessageTypeEnum.Hourglass + IIf(ishistorical, clErrorHandling.MessageTypeEnum.Historical, 0))

                ' After a failed load, the export stops and a polar load is requested as if
                ' btnLoadPolar had raised it. NeedsApply stays True so the export can be retried.
                Me.RaiseLoadPolarRequest(btnLoadPolar, Nothing)
                Me.NeedsApply = True

                Return
            Else
                _crossoverChart.RefreshPolarLinesAndLabels()
                _crossoverChart.UpdatePolarNumbersTable()

            End If

        End If

        If Not Me.HasPolar Then
            ' When the paths already match but no polar is loaded, only the dialog's absolute path
            ' is updated and the user is told. No file is written.
            Me.AbsolutePolarFilePath = p0(Me.RootDir)
            Me.Cursor = Cursors.Default
            _errorHandler.Message(ResourceHolder.sk(8566), clErrorHandling.MessageTypeEnum.Hourglass + IIf(ishistorical, clErrorHandling.MessageTypeEnum.Historical, 0))
        Else

            ' Maps each selected sail's name to its outline points. Dictionary.Add throws on a
            ' repeated key, so selected sail names must be unique. A type with no matching Case
            ' gets an empty list.
            Dim selMap As New Dictionary(Of String, List(Of System.Drawing.PointF))
            For Each s0 As clNSSail In p0.Sails
                If Not s0.selected Then Continue For

                'define the selection map from name to corners in the true reference
                Dim xy0 As New List(Of System.Drawing.PointF)
                Dim pt As System.Drawing.PointF
                ' Upwind, Reaching and Downwind take twelve points on the rectangle's sides, at
                ' 1/8, 1/2 and 7/8 of each side. They run up the low-TWS side, along the high-TWA
                ' side, down the high-TWS side and back along the low-TWA side, so the corners are
                ' cut. Example: TWS 6..14 and TWA 40..56 give
                ' (6,42),(6,48),(6,54),(7,56),(10,56),(13,56),(14,54),(14,48),(14,42),(13,40),(10,40),(7,40).
                If p0.WindMode = NSWindMode.TrueWind Then
                    Select Case s0.type
                        Case NSSailType.Upwind, NSSailType.Reaching, NSSailType.Downwind


                            Dim dTws As Double = s0.maxTws - s0.minTws
                            Dim dTwa As Double = s0.maxTwa - s0.minTwa

                            pt = New System.Drawing.PointF(s0.minTws, s0.minTwa + dTwa / 8)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minTws, s0.minTwa + dTwa / 2)
                            xy0.Add(pt)

                            pt = New System.Drawing.PointF(s0.minTws, s0.maxTwa - dTwa / 8)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minTws + dTws / 8, s0.maxTwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minTws + dTws / 2, s0.maxTwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.maxTws - dTws / 8, s0.maxTwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.maxTws, s0.maxTwa - dTwa / 8)
                            xy0.Add(pt)

                            pt = New System.Drawing.PointF(s0.maxTws, s0.minTwa + dTwa / 2)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.maxTws, s0.minTwa + dTwa / 8)
                            xy0.Add(pt)

                            pt = New System.Drawing.PointF(s0.maxTws - dTws / 8, s0.minTwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minTws + dTws / 2, s0.minTwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minTws + dTws / 8, s0.minTwa)
                            xy0.Add(pt)

                        Case NSSailType.UpwindReef
                            ' A reef sail in true wind is a single edge: three points at minTws,
                            ' at the lowest, middle and highest TWA.
                            pt = New System.Drawing.PointF(s0.minTws, s0.minTwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minTws, (s0.minTwa + s0.maxTwa) / 2)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minTws, s0.maxTwa)
                            xy0.Add(pt)
                    End Select


                Else
                    Select Case s0.type
                        Case NSSailType.UpwindReef
                            'wind
                            Dim xy As Double() = _crossoverChart.ComputeTwsTwaFromApparentWind(s0.minAws, s0.minAwa)
                            pt = New System.Drawing.PointF(xy(0), xy(1))
                            xy0.Add(pt)
                            xy = _crossoverChart.ComputeTwsTwaFromApparentWind(s0.minAws, s0.maxAwa)
                            pt = New System.Drawing.PointF(xy(0), xy(1))
                            xy0.Add(pt)

                            xy = _crossoverChart.ComputeTwsTwaFromApparentWind(s0.minAws, (s0.minAwa + s0.maxAwa) / 2)
                            pt = New System.Drawing.PointF(xy(0), xy(1))
                            xy0.Add(pt)

                            'vmgup
                            Dim d0 As Double = _crossoverChart.Polar.FindTwsForAwsAtVmgUp(s0.minAws)
                            ' The VMG-up point is added only when the TWS found is positive. Its
                            ' TWA comes from the polar's upwind target curve at that TWS.
                            If d0 > 0 Then
                                Dim d0twa As Double = _crossoverChart.Polar.UpTWATarget.Eval(d0)
                                pt = New System.Drawing.PointF(d0, d0twa)
                                xy0.Add(pt)
                            End If

                            ' Sorting by TWA fixes the order whatever the insertion order was,
                            ' including the optional fourth point.
                            xy0 = xy0.OrderBy(Function(x) x.Y).ToList()

                        Case NSSailType.Upwind

                            Dim dAws As Double = s0.maxAws - s0.minAws
                            Dim dAwa As Double = s0.maxAwa - s0.minAwa

                            ' The same twelve-point pattern as in true wind, with d as the
                            ' fraction divisor, here built in apparent wind and then converted
                            ' point by point.
                            Dim d As Integer = 8

                            pt = New System.Drawing.PointF(s0.minAws, s0.minAwa + dAwa / d)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minAws, s0.minAwa + dAwa / 2)
                            xy0.Add(pt)

                            pt = New System.Drawing.PointF(s0.minAws, s0.maxAwa - dAwa / d)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minAws + dAws / d, s0.maxAwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minAws + dAws / 2, s0.maxAwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.maxAws - dAws / d, s0.maxAwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.maxAws, s0.maxAwa - dAwa / d)
                            xy0.Add(pt)

                            pt = New System.Drawing.PointF(s0.maxAws, s0.minAwa + dAwa / 2)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.maxAws, s0.minAwa + dAwa / d)
                            xy0.Add(pt)

                            pt = New System.Drawing.PointF(s0.maxAws - dAws / d, s0.minAwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minAws + dAws / 2, s0.minAwa)
                            xy0.Add(pt)
                            pt = New System.Drawing.PointF(s0.minAws + dAws / d, s0.minAwa)
                            xy0.Add(pt)

                            For iPt As Integer = 0 To xy0.Count - 1
                                Dim xy As Double() = _crossoverChart.ComputeTwsTwaFromApparentWind(xy0(iPt).X, CDbl(xy0(iPt).Y))
                                xy0(iPt) = New System.Drawing.PointF(xy(0), xy(1))
                            Next

                            ' trgTws on the snapshot's sail becomes the mean TWS of the twelve
                            ' converted points. Example: converted TWS values summing to 120 give
                            ' 10.
                            s0.trgTws = xy0.Sum(Function(p) CDbl(p.X)) / xy0.Count
                        Case NSSailType.Reaching, NSSailType.Downwind
                            Dim dAws As Double = s0.maxAws - s0.minAws
                            Dim dAwa As Double = s0.maxAwa - s0.minAwa
                            ' A triangle sail uses three apparent corners: low AWS with low AWA,
                            ' low AWS with high AWA, and high AWS with high AWA, each converted to
                            ' true wind.
                            If s0.triangle Then

                                pt = New System.Drawing.PointF(s0.minAws, s0.minAwa)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.minAws, s0.maxAwa)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.maxAws, s0.maxAwa)
                                xy0.Add(pt)

                                For iPt As Integer = 0 To xy0.Count - 1
                                    Dim xy As Double() = _crossoverChart.ComputeTwsTwaFromApparentWind(xy0(iPt).X, CDbl(xy0(iPt).Y))
                                    xy0(iPt) = New System.Drawing.PointF(xy(0), xy(1))
                                Next
                            Else
                                ' Other Reaching and Downwind sails start from the same twelve
                                ' apparent points, converted to true wind, and are then reduced to
                                ' six.
                                Dim d As Integer = 8

                                pt = New System.Drawing.PointF(s0.minAws, s0.minAwa + dAwa / d)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.minAws, s0.minAwa + dAwa / 2)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.minAws, s0.maxAwa - dAwa / d)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.minAws + dAws / d, s0.maxAwa)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.minAws + dAws / 2, s0.maxAwa)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.maxAws - dAws / d, s0.maxAwa)
                                xy0.Add(pt)


                                pt = New System.Drawing.PointF(s0.maxAws, s0.maxAwa - dAwa / d)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.maxAws, s0.minAwa + dAwa / 2)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.maxAws, s0.minAwa + dAwa / d)
                                xy0.Add(pt)


                                pt = New System.Drawing.PointF(s0.maxAws - dAws / d, s0.minAwa)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.minAws + dAws / 2, s0.minAwa)
                                xy0.Add(pt)

                                pt = New System.Drawing.PointF(s0.minAws + dAws / d, s0.minAwa)
                                xy0.Add(pt)


                                For iPt As Integer = 0 To xy0.Count - 1
                                    Dim xy As Double() = _crossoverChart.ComputeTwsTwaFromApparentWind(xy0(iPt).X, CDbl(xy0(iPt).Y))
                                    xy0(iPt) = New System.Drawing.PointF(xy(0), xy(1))
                                Next

                                ' With twelve points, this sets points 10 and 11 to point 9's TWA.
                                ' Point 0 is then placed 1/d of the way from that TWA toward point
                                ' 1's TWA. Example: point 9 at 100 and point 1 at 120 move point 0
                                ' to 102.5.
                                If s0.lightAirCorner Then
                                    xy0(xy0.Count - 2) = New System.Drawing.PointF(xy0(xy0.Count - 2).X, xy0(xy0.Count - 3).Y)
                                    xy0(xy0.Count - 1) = New System.Drawing.PointF(xy0(xy0.Count - 1).X, xy0(xy0.Count - 3).Y)
                                    xy0(0) = New System.Drawing.PointF(xy0(0).X, xy0(xy0.Count - 2).Y + (xy0(1).Y - xy0(xy0.Count - 2).Y) / d)
                                End If

                                ' Keeps six of the twelve points. By their apparent-wind origins
                                ' these are the low-AWS side at 1/8 and 1/2, the high-AWA side at
                                ' 1/8, the high-AWS side at 7/8 and 1/8, and the middle of the
                                ' low-AWA side.
                                Dim xy2 As New List(Of System.Drawing.PointF)
                                xy2.Add(xy0(0))
                                xy2.Add(xy0(1))
                                xy2.Add(xy0(3))
                                xy2.Add(xy0(6))
                                xy2.Add(xy0(8))
                                xy2.Add(xy0(10))

                                xy0 = xy2

                            End If


                    End Select

                End If
                selMap.Add(s0.name, xy0)

            Next

            'next: create crossover
            bReady = p0.CreateCrossoverAndSaveToFile(_crossoverFilePath, selMap, errMsg)
            ' On failure the chart is left as it was, the project's message is appended to the
            ' user message, and NeedsApply stays True.
            If Not bReady Then
                Me.Cursor = Cursors.Default
                _errorHandler.Message(ResourceHolder.sk(8617) & errMsg, clErrorHandling.MessageTypeEnum.Hourglass + IIf(ishistorical, clErrorHandling.MessageTypeEnum.Historical, 0))

                Me.NeedsApply = True
            Else
                ' The chart's current XML path is kept across closing and reopening, so the new
                ' crossover opens while the chart still reports its earlier path.
                Dim s0 As String = _crossoverChart.CurrentXMLFilePath
                _crossoverChart.CloseCurrentCrossover(False)
                _crossoverChart.OpenAddCrossover(New String() {_crossoverFilePath}, True, ishistorical)
                _crossoverChart.CurrentXMLFilePath = s0
                Me.Cursor = Cursors.Default
                Me.BringToFront()


                Me.NeedsApply = False
            End If


        End If


    End Sub


    ''' <summary>
    ''' Sets a sail's wind bounds from paired TWS/TWA samples, then adds or refreshes its grid row
    ''' and re-sorts that grid. At least three samples are needed, and both lists must have the same
    ''' length. A failure is returned through err with False, including any exception raised while
    ''' evaluating the polar.
    ''' </summary>
    Public Function AddUpdateSailWindValues(ByVal sl As clNSSail, ByVal twsValues As List(Of Double), ByVal twaValues As List(Of Double), ByRef err As String) As Boolean
        Try
            err = ""
            If IsNothing(sl) Then Throw New Exception(ResourceHolder.sk(8690))

            If IsNothing(twsValues) OrElse IsNothing(twaValues) OrElse twsValues.Count < 3 OrElse Not twsValues.Count = twaValues.Count Then Throw New Exception(ResourceHolder.sk(8727))

            ' An empty alias defaults to the sail's name.
            If sl.[alias] = "" Then sl.[alias] = sl.name

            'now compute the max min values
            Dim xy As New List(Of System.Drawing.PointF)
            For i As Integer = 0 To twsValues.Count - 1
                xy.Add(New System.Drawing.PointF(twsValues(i), twaValues(i)))
            Next



            ' Every wind variable is cleared to NaN first, so only the bounds of the active wind
            ' mode keep values.
            For Each s0 As String In WIND_VARS
                sl(s0) = Double.NaN
            Next

            If WindMode = NSWindMode.TrueWind Then
                ' Seeding with the first point lets the loop below widen the box to the bounding
                ' box of all samples.
                sl.minTws = xy(0).X
                sl.maxTws = xy(0).X
                sl.minTwa = xy(0).Y
                sl.maxTwa = xy(0).Y

                For Each pt As System.Drawing.PointF In xy
                    If pt.X < sl.minTws Then sl.minTws = pt.X
                    If pt.X > sl.maxTws Then sl.maxTws = pt.X
                    If pt.Y < sl.minTwa Then sl.minTwa = pt.Y
                    If pt.Y > sl.maxTwa Then sl.maxTwa = pt.Y
                Next
                If sl.type = NSSailType.UpwindReef Then
                    ' A reef sail keeps no upper wind-speed bound.
                    sl.maxTws = System.Double.NaN
                End If
            Else
                For ipt As Integer = 0 To xy.Count - 1
                    ' Each sample becomes an apparent-wind point. GetAWS and GetAWA receive the
                    ' TWA, the TWS and the polar's value at that TWS/TWA.
                    xy(ipt) = New System.Drawing.PointF(JalneRel.WindCalculation.GetAWS(xy(ipt).Y, xy(ipt).X, _crossoverChart.Polar.Eval(xy(ipt).X, CDbl(xy(ipt).Y))), JalneRel.WindCalculation.GetAWA(xy(ipt).Y, xy(ipt).X, _crossoverChart.Polar.Eval(xy(ipt).X, CDbl(xy(ipt).Y))))
                Next
                sl.minAws = xy(0).X
                sl.maxAws = xy(0).X
                sl.minAwa = xy(0).Y
                sl.maxAwa = xy(0).Y

                For Each pt As System.Drawing.PointF In xy
                    If pt.X < sl.minAws Then sl.minAws = pt.X
                    If pt.X > sl.maxAws Then sl.maxAws = pt.X
                    If pt.Y < sl.minAwa Then sl.minAwa = pt.Y
                    If pt.Y > sl.maxAwa Then sl.maxAwa = pt.Y
                Next
                ' Apparent bounds are rounded to one decimal, with minima kept at zero or above
                ' and maxAwa capped at 180. Example: a largest AWA of 183.26 rounds to 183.3 and
                ' becomes 180.
                sl.minAws = Math.Max(Math.Round(sl.minAws, 1), 0)
                sl.maxAws = Math.Round(sl.maxAws, 1)
                sl.minAwa = Math.Max(Math.Round(sl.minAwa, 1), 0)
                sl.maxAwa = Math.Min(Math.Round(sl.maxAwa, 1), 180)

                If sl.type = NSSailType.UpwindReef Then
                    sl.maxAws = System.Double.NaN
                End If

            End If

            ' Rounds every value still set to one decimal, which also rounds the true-wind bounds.
            ' Math.Round rounds halves to even, so 0.25 becomes 0.2.
            For Each s0 As String In WIND_VARS
                If Not System.Double.IsNaN(sl(s0)) Then sl(s0) = Math.Round(sl(s0), 1)
            Next


            ' A sail whose name is not found by FindRowIndexByName gets a new row. Otherwise its
            ' existing row is refilled, so repeated calls with the same name do not duplicate
            ' rows.
            If FindRowIndexByName(sl.type, sl.name) = -1 Then
                AddSailRow(sl.type, sl)
            Else
                FillSailRow(sl.type, sl)
            End If

            'sort
            SortSailRows(sl.type)

            ' The change has to be both applied to the chart and saved.
            Me.NeedsApply = True
            Me.NeedsSaving = True


            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function

End Class
