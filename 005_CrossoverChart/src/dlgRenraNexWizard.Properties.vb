' Exposes the wizard's state as properties that read and write its controls: radio buttons for
' wind and hull mode, text boxes for the root directory, polar and project paths, and four sail
' grids chosen by sail type through GridOf. Paths are kept relative to the root directory text and
' resolved back to absolute paths when read. The polar counts as present only when the crossover
' chart has loaded that same file. Row queries share bounds checks so any index is tolerated, and
' the NeedsSaving and NeedsApply setters combine them with HasPolar to decide which indicator
' pictures show.
Partial Class dlgRenraNexWizard
    Inherits System.Windows.Forms.Form

    Private ReadOnly Property GridOf(sailType As modRenraNexModels.NSSailType) As TenTec.Windows.iGridLib.iGrid
        Get
            ' Any value not matched by the three cases, including Upwind itself, falls to
            ' igUpwind, so GetSailTypeOfGrid below is its inverse for these four grids.
            Select Case sailType
                Case modRenraNexModels.NSSailType.UpwindReef
                    Return igUpwindReef
                Case modRenraNexModels.NSSailType.Reaching
                    Return igReaching
                Case modRenraNexModels.NSSailType.Downwind
                    Return igDownwind
                Case Else
                    Return igUpwind
            End Select
        End Get
    End Property

    Private Function GetSailTypeOfGrid(grid As TenTec.Windows.iGridLib.iGrid) As modRenraNexModels.NSSailType
        ' Compared by reference; a grid that is none of the three named ones, including Nothing,
        ' is reported as Upwind.
        If grid Is igUpwindReef Then
            Return modRenraNexModels.NSSailType.UpwindReef
        ElseIf grid Is igReaching Then
            Return modRenraNexModels.NSSailType.Reaching
        ElseIf grid Is igDownwind Then
            Return modRenraNexModels.NSSailType.Downwind
        Else
            Return modRenraNexModels.NSSailType.Upwind
        End If
    End Function

    Public Property WindMode As modRenraNexModels.NSWindMode
        Get
            If rdbWind_True.Checked Then
                Return modRenraNexModels.NSWindMode.TrueWind
            Else
                Return modRenraNexModels.NSWindMode.ApparentWind
            End If
        End Get
        Set(value As modRenraNexModels.NSWindMode)
            ' Raised while radio buttons and rows are updated so handlers that check
            ' _isLoadingData can hold back. It is set back to False at the end rather than to its
            ' earlier value, unlike the HullType setter.
            _isLoadingData = True
            If value = modRenraNexModels.NSWindMode.TrueWind Then
                rdbWind_True.Checked = True
            Else
                rdbWind_App.Checked = True
            End If
            Dim isApparent As Boolean = value = modRenraNexModels.NSWindMode.ApparentWind
            ' Re-evaluates every row of every sail grid, because which cells are editable and
            ' valid depends on the wind mode just chosen.
            For Each sailType As modRenraNexModels.NSSailType In modRenraNexModels.NSSailTypes
                If GridOf(sailType).Rows.Count > 0 Then
                    For rowIndex As Integer = 0 To GridOf(sailType).Rows.Count - 1
                        UpdateRowEditState(sailType, rowIndex)
                        ValidateRow(sailType, rowIndex, Nothing)
                    Next
                End If
            Next
            ' Switching to a mode not yet marked flips the pair of flags so exactly one is set;
            ' setting the mode that is already marked leaves them unchanged.
            If isApparent And Not _appWindChecked Then
                _appWindChecked = True
                _trueWindChecked = False
            ElseIf Not isApparent And Not _trueWindChecked Then
                _appWindChecked = False
                _trueWindChecked = True
            End If
            RefreshAllSails()
            UpdateTabTitles()
            ' Only the conversion away from the current mode is offered: apparent mode enables
            ' computing true wind, and true mode enables computing apparent wind.
            mnuTools_ComputeTrueWind.Enabled = isApparent
            mnuTools_ComputeAppWind.Enabled = Not isApparent
            _isLoadingData = False
        End Set
    End Property

    Private Property HullType As modRenraNexModels.NSHullType
        Get
            If rdbHull_MonoCantKeel.Checked Then
                Return modRenraNexModels.NSHullType.CantKeelMonohull
            ElseIf rdbHull_Cat.Checked Then
                Return modRenraNexModels.NSHullType.Catamaran
            ElseIf rdbHull_Tri.Checked Then
                Return modRenraNexModels.NSHullType.Trimaran
            Else
                Return modRenraNexModels.NSHullType.Monohull
            End If
        End Get
        Set(value As modRenraNexModels.NSHullType)
            ' Saves and restores the caller's loading flag, so calling this from inside another
            ' loading block does not clear that block's flag early.
            Dim wasLoading As Boolean = _isLoadingData
            _isLoadingData = True
            Select Case value
                Case modRenraNexModels.NSHullType.CantKeelMonohull
                    rdbHull_MonoCantKeel.Checked = True
                Case modRenraNexModels.NSHullType.Catamaran
                    rdbHull_Cat.Checked = True
                Case modRenraNexModels.NSHullType.Trimaran
                    rdbHull_Tri.Checked = True
                Case Else
                    rdbHull_Mono.Checked = True
            End Select
            _isLoadingData = wasLoading
        End Set
    End Property

    Public Property RootDir As String
        Get
            Return txtRootDir.Text
        End Get
        Set(value As String)
            txtRootDir.Text = value
        End Set
    End Property

    Public Property RelativePolarFilePath As String
        Get
            Return _lastSavedPath
        End Get
        Set(value As String)
            ' Resets the warning colour, tooltips, Apply button and load-polar picture first, so
            ' each branch below only has to set what differs from that neutral state.
            txtPolar.BackColor = SystemColors.Control
            ttToolTip.SetToolTip(txtPolar, "")
            ttToolTip.SetToolTip(btnLoadPolar, "")
            btnApply.Enabled = False
            picNeedsLoadPolar.SendToBack()
            picNeedsLoadPolar.Visible = True
            If Not String.IsNullOrEmpty(value) Then
                ' _lastSavedPath and txtPolar.Text must be set before HasPolar runs, since
                ' HasPolar resolves _lastSavedPath and rejects an empty txtPolar.Text.
                _lastSavedPath = value
                txtPolar.Text = System.IO.Path.GetFileName(value)
                ' A non-empty path that the chart has not loaded leaves Apply disabled and the
                ' load-polar picture visible, with the field shown in salmon and a tooltip on both
                ' the field and the load button.
                If Not HasPolar Then
                    txtPolar.BackColor = Color.Salmon
                    ttToolTip.SetToolTip(txtPolar, Embedded.ResourceHolder.sk(5156))
                    ttToolTip.SetToolTip(btnLoadPolar, Embedded.ResourceHolder.sk(5156))
                Else
                    btnApply.Enabled = True
                    picNeedsLoadPolar.Visible = False
                End If
            Else
                ' An empty or Nothing value clears the stored path and flags the field with a
                ' different tooltip; Apply stays disabled from the reset above.
                _lastSavedPath = ""
                txtPolar.Text = ""
                txtPolar.BackColor = Color.Salmon
                ttToolTip.SetToolTip(txtPolar, Embedded.ResourceHolder.sk(5330))
                ttToolTip.SetToolTip(btnLoadPolar, Embedded.ResourceHolder.sk(5330))
            End If
        End Set
    End Property

    Public Property AbsolutePolarFilePath As String
        Get
            ' Resolved against the current txtRootDir text on every read, so changing RootDir
            ' later changes this result without revalidating the polar.
            Return CommonFilesUtil.modUtilities.GetAbsoluteFilePath(_lastSavedPath, txtRootDir.Text)
        End Get
        Set(value As String)
            If value = "" Then
                RelativePolarFilePath = ""
            Else
                ' Stored relative to the root directory as it is at this moment, so RootDir should
                ' be set before this property.
                RelativePolarFilePath = CommonFilesUtil.modUtilities.GetRelativeFilePath(value, txtRootDir.Text)
            End If
        End Set
    End Property

    Public ReadOnly Property HasPolar As Boolean
        Get
            ' All five checks must pass. The chart must hold a polar, the field must be non-empty,
            ' the resolved file must exist, the chart's loaded path must equal that resolved path,
            ' and the polar must be initialised.
            If Not _crossoverChart.HasPolar Then
                Return False
            ElseIf txtPolar.Text = "" Then
                Return False
            ElseIf Not System.IO.File.Exists(AbsolutePolarFilePath) Then
                Return False
            ElseIf _crossoverChart.PolarFilePath <> AbsolutePolarFilePath Then
                Return False
            ElseIf Not _crossoverChart.Polar.bPolarInitialized Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Property PolarType As CommonFilesUtil.JalneRel.PolarFileFormatEnum
        Get
            ' Matches the text box against each enum member's name; the first member whose name
            ' equals the text exactly is returned.
            For Each polarFormat As CommonFilesUtil.JalneRel.PolarFileFormatEnum In [Enum].GetValues(GetType(CommonFilesUtil.JalneRel.PolarFileFormatEnum))
                If polarFormat.ToString() = txtPolarType.Text Then
                    Return polarFormat
                End If
            Next
            ' Text that names no member, including an empty box, yields Unknown.
            Return CommonFilesUtil.JalneRel.PolarFileFormatEnum.Unknown
        End Get
        Set(value As CommonFilesUtil.JalneRel.PolarFileFormatEnum)
            txtPolarType.Text = value.ToString()
        End Set
    End Property

    Private Property RelativeProjectPath As String
        Get
            Return txtRelativeProjectPath.Text
        End Get
        Set(value As String)
            txtRelativeProjectPath.BackColor = SystemColors.Control
            ttToolTip.SetToolTip(txtRelativeProjectPath, "")
            If Not String.IsNullOrEmpty(value) Then
                ' The text must be written before the File.Exists check, because
                ' AbsoluteProjectFilePath reads txtRelativeProjectPath.Text.
                txtRelativeProjectPath.Text = value
                ttToolTip.SetToolTip(txtRelativeProjectPath, "")
                If Not System.IO.File.Exists(AbsoluteProjectFilePath) Then
                    txtRelativeProjectPath.BackColor = Color.Salmon
                    ttToolTip.SetToolTip(txtRelativeProjectPath, Embedded.ResourceHolder.sk(5369))
                End If
            Else
                txtRelativeProjectPath.Text = ""
            End If
        End Set
    End Property

    Public Property AbsoluteProjectFilePath As String
        Get
            Return CommonFilesUtil.modUtilities.GetAbsoluteFilePath(txtRelativeProjectPath.Text, txtRootDir.Text)
        End Get
        Set(value As String)
            If value = "" Then
                RelativeProjectPath = ""
            Else
                RelativeProjectPath = CommonFilesUtil.modUtilities.GetRelativeFilePath(value, txtRootDir.Text)
            End If
        End Set
    End Property

    ''' <summary>
    ''' True when all sail grids are empty, and False as soon as any grid has a row.
    ''' </summary>
    Private ReadOnly Property HasNoRows As Boolean
        Get
            For Each sailType As modRenraNexModels.NSSailType In modRenraNexModels.NSSailTypes
                If GridOf(sailType).Rows.Count > 0 Then Return False
            Next
            Return True
        End Get
    End Property

    Public Property NeedsSaving As Boolean
        Get
            If HasNoRows Then
                Return False
            Else
                For Each sailType As modRenraNexModels.NSSailType In modRenraNexModels.NSSailTypes
                    For rowIndex As Integer = 0 To GridOf(sailType).Rows.Count - 1
                        If Not IsRowDefined(sailType, rowIndex) Then
                            Continue For
                        End If
                        ' Returns the stored _isPolarLoaded flag at the first defined row whose
                        ' check cell is set. With no such row, or no rows at all, the result is
                        ' False whatever the flag holds.
                        If CBool(GridOf(sailType).Rows(rowIndex).Cells(Embedded.ResourceHolder.sk(5422)).Value) Then Return _isPolarLoaded
                    Next
                Next
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' The requested value is stored before it is forced to False for the no-selection
            ' case. A later read can therefore still return it once a row becomes checked.
            _isPolarLoaded = value
            If Not HasSelectedRows Then value = False
            ' The label gets the sk(5439) marker as a prefix only when saving is needed; the rest
            ' of the label text is always sk(5442).
            lblProjectPath.Text = CStr(IIf(value, Embedded.ResourceHolder.sk(5439), "") & Embedded.ResourceHolder.sk(5442))
            Me.Text = Embedded.ResourceHolder.sk(5469)
            ' The project name is appended to the title only when a relative project path is set
            ' and its resolved file exists; the name also gets the sk(5439) marker when saving is
            ' needed.
            If Not String.IsNullOrEmpty(RelativeProjectPath) AndAlso System.IO.File.Exists(AbsoluteProjectFilePath) Then
                Dim projectName As String = System.IO.Path.GetFileNameWithoutExtension(AbsoluteProjectFilePath)
                If value Then projectName = Embedded.ResourceHolder.sk(5439) & projectName
                Me.Text = Me.Text & Embedded.ResourceHolder.sk(5506) & projectName
            End If
            picNeedsSaving.SendToBack()
            picNeedsSaving.Visible = value
        End Set
    End Property

    Public Property NeedsApply As Boolean
        Get
            Return _isModified
        End Get
        Set(value As Boolean)
            _isModified = value
            ' The flag is cleared by any of these: no checked row anywhere, any sail type with an
            ' empty grid, no defined checked row after the loop, or no loaded polar.
            If Not HasSelectedRows Then _isModified = False
            Dim anyChecked As Boolean
            If _isModified Then
                anyChecked = False
                For Each sailType As modRenraNexModels.NSSailType In modRenraNexModels.NSSailTypes
                    ' An empty grid for any sail type clears the flag even when other grids hold
                    ' checked rows.
                    If GridOf(sailType).Rows.Count = 0 Then _isModified = False
                    For rowIndex As Integer = 0 To GridOf(sailType).Rows.Count - 1
                        If Not IsRowDefined(sailType, rowIndex) Then
                            Continue For
                        End If
                        If IsRowChecked(sailType, rowIndex) Then
                            anyChecked = True
                            ' Exit For leaves only the row loop; anyChecked stays True, so later
                            ' sail types cannot undo it, though an empty later grid still clears
                            ' _isModified.
                            Exit For
                        End If
                    Next
                Next
                If Not anyChecked Then _isModified = False
            End If
            If Not HasPolar Then _isModified = False
            picNeedsApply.SendToBack()
            picNeedsApply.Visible = _isModified
        End Set
    End Property

    ''' <summary>
    ''' A row counts as defined once the cell keyed sk(5522) (the name, as AddSailRow writes it) holds a value. Out-of-range indexes
    ''' return False instead of throwing.
    ''' </summary>
    Private ReadOnly Property IsRowDefined(sailType As modRenraNexModels.NSSailType, rowIndex As Integer) As Boolean
        Get
            If GridOf(sailType).Rows.Count = 0 Then
                Return False
            ElseIf rowIndex < 0 Then
                Return False
            ElseIf Not (rowIndex < GridOf(sailType).Rows.Count) Then
                Return False
            ElseIf IsNothing(GridOf(sailType).Rows(rowIndex).Cells(Embedded.ResourceHolder.sk(5522)).Value) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property HasSelectedRows As Boolean
        Get
            For Each sailType As modRenraNexModels.NSSailType In modRenraNexModels.NSSailTypes
                ' True when any sail grid has a row that IsRowChecked accepts; sail types are
                ' tried in NSSailTypes order and the search stops at the first hit.
                If TypeHasCheckedRow(sailType) Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Private ReadOnly Property TypeHasCheckedRow(sailType As modRenraNexModels.NSSailType) As Boolean
        Get
            If GridOf(sailType).Rows.Count = 0 Then
                Return False
            Else
                For rowIndex As Integer = 0 To GridOf(sailType).Rows.Count - 1
                    If IsRowChecked(sailType, rowIndex) Then Return True
                Next
                Return False
            End If
        End Get
    End Property

    Private ReadOnly Property RowName(sailType As modRenraNexModels.NSSailType, rowIndex As Integer) As String
        Get
            If GridOf(sailType).Rows.Count = 0 Then
                Return ""
            ElseIf rowIndex < 0 Or rowIndex >= GridOf(sailType).Rows.Count Then
                Return ""
            Else
                Return CStr(GridOf(sailType).Rows(rowIndex).Cells(Embedded.ResourceHolder.sk(5522)).Value)
            End If
        End Get
    End Property

    Private Function IsRowChecked(sailType As modRenraNexModels.NSSailType, rowIndex As Integer) As Boolean
        If GridOf(sailType).Rows.Count = 0 Then
            Return False
        ElseIf rowIndex < 0 Or rowIndex >= GridOf(sailType).Rows.Count Then
            Return False
        ElseIf Not IsRowDefined(sailType, rowIndex) Then
            Return False
        Else
            Return CBool(GridOf(sailType).Rows(rowIndex).Cells(Embedded.ResourceHolder.sk(5422)).Value)
        End If
    End Function

    Private ReadOnly Property HasCheckedRow As Boolean
        Get
            For Each sailType As modRenraNexModels.NSSailType In modRenraNexModels.NSSailTypes
                ' Returns True at the first sail type for which HasSelectedSail reports True, and
                ' False when none does.
                If HasSelectedSail(sailType) Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property
End Class
