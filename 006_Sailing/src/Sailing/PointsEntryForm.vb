Namespace Sailing
Partial Public Class PointsEntryForm
    Inherits Form

    Public Sub New(ByVal numPts As Integer, ByVal SailingInBCS As Boolean)
        ' Stays True while the grid is built and is cleared only when setup is complete.
        fPreReqUpdateFromNumPoints = True

        ' This call is required by the designer.
        InitializeComponent()

        If (SailingInBCS = False) Then
            rdbTrueWind.Checked = True
            rdbApparentWind.Enabled = False
        End If

        ' Value goes in before Minimum. A count the control rejects is ignored here, but the grid
        ' below still gets numPts rows.
        Try
            numPoints.Value = CDec(numPts)
            ' Non-editable link to the number of points specified since we can't paste more points than this number!
            numPoints.Minimum = CDec(numPts)
        Catch ex As Exception
        End Try

        '' Create a new DataTable.
        pts = New DataTable("Table")

        '' Define its columns
        Dim colPC = pts.Columns.Add(Global.My.Resources.PASTEPTS_XCOL, GetType(System.String))
        pts.Columns.Add(Global.My.Resources.PASTEPTS_YCOL, GetType(System.String))

        '' Fill in the default values
        Dim row As DataRow
        ' A numPts of zero or less gives an empty table.
        For i = 1 To numPts
            row = pts.NewRow

            ' Columns are typed as String, so each cell starts as "0".
            row.Item(Global.My.Resources.PASTEPTS_XCOL) = 0
            row.Item(Global.My.Resources.PASTEPTS_YCOL) = 0

            '' Add it to the datatable
            pts.Rows.Add(row)
        Next

        '' All ready now
        dgPoints.DataSource = pts

        dgPoints.Columns.Item(Global.My.Resources.PASTEPTS_XCOL).HeaderText = Global.My.Resources.PASTEPTS_XCOL
        dgPoints.Columns.Item(Global.My.Resources.PASTEPTS_YCOL).HeaderText = Global.My.Resources.PASTEPTS_YCOL

        dgPoints.RowHeadersVisible = False

        dgPoints.AllowUserToResizeColumns = True
        dgPoints.AllowUserToOrderColumns = False
        dgPoints.AllowUserToResizeRows = False
        ' Adding and deleting rows are both off, so the row count stays at numPts.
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

        ' Handlers are attached only after this point, so the Value set above raises no handler of
        ' this form.
        fPreReqUpdateFromNumPoints = False

        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
        AddHandler numPoints.ValueChanged, AddressOf numPoints_ValueChanged
        AddHandler rdbTrueWind.CheckedChanged, AddressOf rdbTrueWind_CheckedChanged
        AddHandler btnPaste.Click, AddressOf btnPaste_Click
        AddHandler btnClear.Click, AddressOf btnClear_Click
        AddHandler btnSwap.Click, AddressOf btnSwap_Click
    End Sub

    Private fPreReqUpdateFromNumPoints As Boolean = True

    Private pts As DataTable

    Public ReadOnly Property GetPoints() As System.Drawing.PointF()
        Get
            ' An empty grid returns Nothing, not an empty array.
            If (Me.dgPoints.RowCount = 0) Then Return Nothing
            Dim retPts(Me.dgPoints.RowCount - 1) As System.Drawing.PointF

            ' A cell that fails to convert ends the loop. That point and all later ones stay
            ' (0,0). With "abc" in row 3 of 5, points 3 to 5 are (0,0).
            Try
                For i = 0 To Me.dgPoints.RowCount - 1
                    retPts(i) = New System.Drawing.PointF(CSng(CDbl(Me.dgPoints.Rows(i).Cells.Item(Global.My.Resources.PASTEPTS_XCOL).Value)), CSng(CDbl(Me.dgPoints.Rows(i).Cells.Item(Global.My.Resources.PASTEPTS_YCOL).Value)))
                Next
            Catch ex As Exception
            End Try
            Return retPts
        End Get
    End Property
    Public ReadOnly Property IsApparentWind() As Boolean
        Get
            ' Any state other than true wind counts as apparent.
            Return Not rdbTrueWind.Checked
        End Get
    End Property

End Class
End Namespace
