''' <summary>
''' Shows a frequency chart of one variable on a form, either numeric values grouped after rounding
''' to a chosen number of decimals or string values counted as they are. Callers use Initialize for
''' numbers or InitializeString for strings. Both fill a DataTable of distinct sorted values and
''' their counts, bind it to the chart's first series and set the Y-axis maximum to the highest
''' count. The init_ flag holds off the decimals and Y-maximum event handlers until setup ends, and
''' yMaxFlag_ stops the programmatic Y-maximum write from echoing back through numYMax's handler.
''' Changing the decimals afterwards re-runs Refill on the stored values.
''' </summary>
Public Class frmDataHistogram

    Private yvals_() As Double, yvarname_ As String
    ''' <summary>
    ''' True until an Initialize method finishes, so event handlers fired while controls are being
    ''' set up do nothing.
    ''' </summary>
    Private init_ As Boolean = True
    Private yminv_ As Double, ymaxv_ As Double
    ''' <summary>
    ''' Raised only while code writes numYMax, marking that change as not coming from the user.
    ''' </summary>
    Private yMaxFlag_ As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub Initialize(values_() As Double, varname_ As String, decimals As Integer, units As String)
        Try
            ' Picks the combo item whose text matches the requested decimals, and falls back to
            ' the first item when there is no match.
            Dim idx As Integer = cboDecimals.Items.IndexOf(CStr(decimals))
            cboDecimals.SelectedIndex = If(idx < 0, 0, idx)
        Catch ex As Exception
            cboDecimals.SelectedIndex = 0
        End Try
        yvals_ = values_
        yvarname_ = varname_
        For i = 0 To UBound(values_)
            If yminv_ > values_(i) Then yminv_ = values_(i)
            If ymaxv_ < values_(i) Then ymaxv_ = values_(i)
        Next

        Chart1.Titles(0).Text = varname_ & IIf(units = "", "", " [" & units & "]")
        ' The combo text is passed on as the decimals count for Refill.
        Refill(yvals_, yvarname_, cboDecimals.Text)
        init_ = False
    End Sub

    Public Sub InitializeString(values_() As String, varname_ As String)
        lblDecimals.Visible = False
        cboDecimals.Visible = False
        yvarname_ = varname_
        Chart1.Titles(0).Text = varname_
        ' With no data the chart keeps only its title, and the Y-axis maximum is left unchanged.
        If IsNothing(values_) OrElse values_.Length = 0 Then Return

        Try
            Dim dist As New Dictionary(Of String, Integer)
            Dim nan_occ As Integer = 0
            For i = 0 To UBound(values_)
                ' Blank or whitespace-only entries are not charted as categories of their own but
                ' are counted together into a final "Invalid data" bar.
                If String.IsNullOrWhiteSpace(values_(i)) Then
                    nan_occ += 1
                    Continue For
                End If
                If dist.ContainsKey(values_(i)) = False Then dist.Add(values_(i), 0)
                dist(values_(i)) += 1
            Next
            Dim names_() As String = dist.Keys.ToArray
            ' Categories appear in sorted order, with the invalid bar appended after them; for
            ' "b","a","","b" the rows are a=1, b=2, Invalid data=1 and the Y maximum is 2.
            Array.Sort(names_)

            'Select the unique elements and build the column
            Dim dtab As New DataTable(varname_)
            Dim xcol As DataColumn = dtab.Columns.Add("values", GetType(String))
            Dim ycol As DataColumn = dtab.Columns.Add("frequency", GetType(Integer))
            Dim max As Integer = 0
            For j As Integer = 0 To UBound(names_)
                Dim row As DataRow = dtab.NewRow
                row.Item("values") = names_(j)
                row.Item("frequency") = dist(names_(j))
                If dist(names_(j)) > max Then max = dist(names_(j))
                dtab.Rows.Add(row)
            Next
            If nan_occ > 0 Then
                Dim row As DataRow = dtab.NewRow
                row.Item("values") = "Invalid data"
                row.Item("frequency") = nan_occ
                If nan_occ > max Then max = nan_occ
                dtab.Rows.Add(row)
            End If

            Chart1.DataSource = dtab
            Chart1.DataBind()
            ' The series is renamed to the variable name so the following lines can look it up by
            ' that name.
            With Chart1.Series(0)
                .Name = varname_
            End With
            Chart1.Series(varname_).XValueType = DataVisualization.Charting.ChartValueType.String
            ' Indexed X values space each category evenly along the axis, whatever its value.
            Chart1.Series(varname_).IsXValueIndexed = True
            Chart1.Series(varname_).XValueMember = "values"
            Chart1.Series(varname_).YValueMembers = "frequency"
            Chart1.ChartAreas(0).AxisX.Title = "values"
            Chart1.ChartAreas(0).AxisX.MajorGrid.IntervalType = DataVisualization.Charting.DateTimeIntervalType.Number
            Chart1.ChartAreas(0).AxisY.Enabled = DataVisualization.Charting.AxisEnabled.True
            Chart1.ChartAreas(0).AxisY.TextOrientation = DataVisualization.Charting.TextOrientation.Rotated270
            Chart1.ChartAreas(0).AxisY.Title = "frequency"
            ' Setting the flag around the write stops numYMax_ValueChanged from reacting, and the
            ' axis maximum is then set directly from the control's resulting value.
            yMaxFlag_ = True
            numYMax.Value = max
            Chart1.ChartAreas(0).AxisY.Maximum = numYMax.Value
            yMaxFlag_ = False

        Catch ex As Exception
            MsgBox("Error while building the histogram: " & ex.Message, MsgBoxStyle.Critical, "Data-histogram")
        End Try
        ' Runs even after an error, so later control events are handled.
        init_ = False
    End Sub

    ''' <summary>
    ''' a holds the values, b the variable name used for the table and the series, and c the
    ''' decimals handed to JalneRel.Misc.MathRound.
    ''' </summary>
    Private Sub Refill(a() As Double, b As String, c As Integer)

        Try
            Dim minv As Double = JalneRel.Misc.MathRound(yminv_, c)
            Dim maxv As Double = JalneRel.Misc.MathRound(ymaxv_, c)

            Dim dist As New Dictionary(Of Double, Integer)
            For i = 0 To UBound(a)
                ' Values that give the same result from MathRound at c decimals share one bar, so
                ' fewer decimals merge neighbouring values into wider groups.
                Dim val As Double = JalneRel.Misc.MathRound(a(i), c)
                If dist.ContainsKey(val) Then
                    dist(val) += 1
                Else
                    dist(val) = 1
                End If
            Next
            Dim names_() As Double = dist.Keys.ToArray
            Array.Sort(names_)

            'Select the unique elements and build the column
            Dim dtab As New DataTable(b)
            Dim xcol As DataColumn = dtab.Columns.Add("values", GetType(Double))
            dtab.Columns.Add("frequency", GetType(Integer))
            Dim max As Integer = 0
            ' Each distinct rounded value becomes one row, and max ends as the largest count,
            ' which sets the Y-axis ceiling.
            For j As Integer = 0 To UBound(names_)
                Dim row As DataRow = dtab.NewRow
                row.Item("values") = names_(j)
                row.Item("frequency") = dist(names_(j))
                If dist(names_(j)) > max Then max = dist(names_(j))
                dtab.Rows.Add(row)
            Next

            Chart1.DataSource = dtab
            Chart1.DataBind()
            With Chart1.Series(0)
                .Name = b
            End With
            Chart1.Series(b).XValueType = DataVisualization.Charting.ChartValueType.Double
            Chart1.Series(b).IsXValueIndexed = True
            Chart1.Series(b).XValueMember = "values"
            Chart1.Series(b).YValueMembers = "frequency"
            Chart1.ChartAreas(0).AxisX.Title = "values"
            Chart1.ChartAreas(0).AxisX.MajorGrid.IntervalType = DataVisualization.Charting.DateTimeIntervalType.Number
            Chart1.ChartAreas(0).AxisY.Enabled = DataVisualization.Charting.AxisEnabled.True
            Chart1.ChartAreas(0).AxisY.TextOrientation = DataVisualization.Charting.TextOrientation.Rotated270
            Chart1.ChartAreas(0).AxisY.Title = "frequency"
            yMaxFlag_ = True
            numYMax.Value = max
            Chart1.ChartAreas(0).AxisY.Maximum = numYMax.Value
            yMaxFlag_ = False

        Catch ex As Exception
            MsgBox("Error while building the histogram: " & ex.Message, MsgBoxStyle.Critical, "Data-histogram")
            Return
        End Try
    End Sub

    Private Sub cboDecimals_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDecimals.SelectedIndexChanged
        ' During Initialize, setting SelectedIndex fires this handler, and the guard prevents a
        ' Refill before the values are stored.
        If init_ Then Return
        Refill(yvals_, yvarname_, cboDecimals.Text)
    End Sub

    Private Sub numYMax_ValueChanged(sender As Object, e As EventArgs) Handles numYMax.ValueChanged
        ' Applies only manual changes to the Y-axis ceiling.
        If init_ Or yMaxFlag_ Then Return
        Chart1.ChartAreas(0).AxisY.Maximum = numYMax.Value
    End Sub
End Class
