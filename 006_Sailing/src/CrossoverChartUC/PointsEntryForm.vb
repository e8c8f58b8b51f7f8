' Collects a list of numeric X/Y pairs in a grid and tells the caller whether they are true or
' apparent wind. The constructor builds a two-column string DataTable of zero rows, binds it to
' the grid, then wires the handlers; every button edits that table, and the grid shows the
' changes. The caller reads GetPoints and IsApparentWind once the dialog closes with OK. The row
' count can only grow, through the points spinner or through pasting more lines than there are
' rows.
Namespace CrossoverChartUC
Partial Public Class PointsEntryForm
    Inherits Form

    Public Sub New(ByVal numPts As Integer, ByVal SailingInBCS As Boolean)
        fPreReqUpdateFromNumPoints = True

        ' This call is required by the designer.
        InitializeComponent()

        ' Without this mode only true wind can be chosen, so IsApparentWind then stays False.
        If (SailingInBCS = False) Then
            rdbTrueWind.Checked = True
            rdbApparentWind.Enabled = False
        End If

        Try
            ' Value is set before Minimum so the spinner cannot go below the starting count; if
            ' numPts exceeds the spinner's Maximum the Value setter throws, the exception is
            ' swallowed, and Minimum is left unchanged.
            numPoints.Value = CDec(numPts)
            ' Non-editable link to the number of points specified since we can't paste more points than this number!
            numPoints.Minimum = CDec(numPts)
        Catch ex As Exception
        End Try

        '' Create a new DataTable.
        pts = New DataTable("Table")

        '' Define its columns
        pts.Columns.Add(Global.My.Resources.PASTEPTS_XCOL, GetType(System.String))
        ' Both columns hold strings, so pasted text is stored exactly as typed and is converted to
        ' numbers only in GetPoints.
        pts.Columns.Add(Global.My.Resources.PASTEPTS_YCOL, GetType(System.String))

        '' Fill in the default values
        Dim row As DataRow
        For i = 1 To numPts
            row = pts.NewRow

            ' The zero is stored in the string column as "0".
            row.Item(Global.My.Resources.PASTEPTS_XCOL) = 0
            row.Item(Global.My.Resources.PASTEPTS_YCOL) = 0

            '' Add it to the datatable
            pts.Rows.Add(row)
        Next

        '' All ready now
        dgPoints.DataSource = pts

        ' The column keys stay the resource names even after rdbTrueWind_CheckedChanged relabels
        ' the headers, so lookups by name keep working.
        dgPoints.Columns.Item(Global.My.Resources.PASTEPTS_XCOL).HeaderText = Global.My.Resources.PASTEPTS_XCOL
        dgPoints.Columns.Item(Global.My.Resources.PASTEPTS_YCOL).HeaderText = Global.My.Resources.PASTEPTS_YCOL

        dgPoints.RowHeadersVisible = False

        dgPoints.AllowUserToResizeColumns = True
        dgPoints.AllowUserToOrderColumns = False
        dgPoints.AllowUserToResizeRows = False
        dgPoints.AllowUserToDeleteRows = False
        dgPoints.AllowUserToAddRows = False
        dgPoints.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgPoints.MultiSelect = False

        For Each col As DataGridViewColumn In dgPoints.Columns
            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            col.HeaderCell.Style.Font = New Font(dgPoints.Font, FontStyle.Bold)
            col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            col.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' From here on, changes to the spinner add rows through numPoints_ValueChanged.
        fPreReqUpdateFromNumPoints = False

        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
        AddHandler numPoints.ValueChanged, AddressOf numPoints_ValueChanged
        AddHandler rdbTrueWind.CheckedChanged, AddressOf rdbTrueWind_CheckedChanged
        AddHandler btnPaste.Click, AddressOf btnPaste_Click
        AddHandler btnClear.Click, AddressOf btnClear_Click
        AddHandler btnSwap.Click, AddressOf btnSwap_Click
    End Sub

    ''' <summary>
    ''' While True, numPoints_ValueChanged does nothing, so setup cannot add rows.
    ''' </summary>
    Private fPreReqUpdateFromNumPoints As Boolean = True

    ''' <summary>
    ''' Data source of dgPoints and the only store of the point values.
    ''' </summary>
    Private pts As DataTable

    Public ReadOnly Property GetPoints() As System.Drawing.PointF()
        Get
            ' With no rows the caller gets Nothing rather than an empty array.
            If (Me.dgPoints.RowCount = 0) Then Return Nothing
            Dim retPts(Me.dgPoints.RowCount - 1) As System.Drawing.PointF

            ' OK_Button_Click lets no cell through that fails to convert.
            Try
                For i = 0 To Me.dgPoints.RowCount - 1
                    ' The text is parsed with CDbl and then narrowed to Single; any entry not
                    ' reached after an exception stays (0,0).
                    retPts(i) = New System.Drawing.PointF(CSng(CDbl(Me.dgPoints.Rows(i).Cells.Item(Global.My.Resources.PASTEPTS_XCOL).Value)), CSng(CDbl(Me.dgPoints.Rows(i).Cells.Item(Global.My.Resources.PASTEPTS_YCOL).Value)))
                Next
            Catch ex As Exception
            End Try
            Return retPts
        End Get
    End Property
    Public ReadOnly Property IsApparentWind() As Boolean
        Get
            Return Not rdbTrueWind.Checked
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only the first two cells of each row are checked; on failure the dialog stays open with
        ' its values intact.
        If Not dgPoints.Rows.Cast(Of DataGridViewRow)().All(Function(r) IsNumeric(r.Cells(0).Value) AndAlso IsNumeric(r.Cells(1).Value)) Then
            MsgBox("Each point needs two numbers.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>More points: rows of zeros are added up to the new count.</summary>
    Private Sub numPoints_ValueChanged(sender As Object, e As EventArgs)
        If fPreReqUpdateFromNumPoints Then Exit Sub
        ' Rows are only ever added, never removed: raising the value from 3 to 5 appends two zero
        ' rows, while lowering it leaves the table unchanged.
        Do While pts.Rows.Count < CInt(numPoints.Value)
            pts.Rows.Add(0, 0)
        Loop
    End Sub

    Private Sub rdbTrueWind_CheckedChanged(sender As Object, e As EventArgs)
        dgPoints.Columns.Item(Global.My.Resources.PASTEPTS_XCOL).HeaderText = If(rdbTrueWind.Checked, "TWS", "AWS")
        dgPoints.Columns.Item(Global.My.Resources.PASTEPTS_YCOL).HeaderText = If(rdbTrueWind.Checked, "TWA", "AWA")
    End Sub

    ''' <summary>
    ''' Fills the grid from the clipboard: one point a line, its two values separated by a tab, a
    ''' semicolon or spaces (as copied from a spreadsheet). More lines than rows add rows.
    ''' </summary>
    Private Sub btnPaste_Click(sender As Object, e As EventArgs)
        ' Blank lines are dropped, so Windows and Unix line endings both give one entry per point.
        Dim lines() As String = Clipboard.GetText().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim i As Integer = 0
        For Each ln As String In lines
            Dim f() As String = ln.Split({vbTab, ";", " "}, StringSplitOptions.RemoveEmptyEntries)
            ' A rejected line uses up no row, so the next good line fills the same row. Fields
            ' after the second are ignored.
            If f.Length < 2 OrElse Not IsNumeric(f(0)) OrElse Not IsNumeric(f(1)) Then Continue For
            ' Raising the spinner triggers numPoints_ValueChanged, which appends the row written
            ' below; with 3 rows and 5 good lines the value goes to 4, then to 5.
            If i >= pts.Rows.Count Then numPoints.Value = i + 1
            pts.Rows(i).Item(Global.My.Resources.PASTEPTS_XCOL) = f(0)
            pts.Rows(i).Item(Global.My.Resources.PASTEPTS_YCOL) = f(1)
            i += 1
        Next
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs)
        ' Keeps the row count and resets each value to zero.
        For Each row As DataRow In pts.Rows
            row.Item(Global.My.Resources.PASTEPTS_XCOL) = 0
            row.Item(Global.My.Resources.PASTEPTS_YCOL) = 0
        Next
    End Sub

    Private Sub btnSwap_Click(sender As Object, e As EventArgs)
        ' Exchanges the X and Y values of each row, for data copied with its columns in the other
        ' order.
        For Each row As DataRow In pts.Rows
            Dim x As Object = row.Item(Global.My.Resources.PASTEPTS_XCOL)
            row.Item(Global.My.Resources.PASTEPTS_XCOL) = row.Item(Global.My.Resources.PASTEPTS_YCOL)
            row.Item(Global.My.Resources.PASTEPTS_YCOL) = x
        Next
    End Sub

End Class
End Namespace
