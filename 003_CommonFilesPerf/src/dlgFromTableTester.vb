''' <summary>
''' A dialog for trying out a table-based performance variable: the user types a value for each
''' predictor and sees the interpolated result. Initialize must run first. It checks that
''' interpolation can be set up, then fills a two-column grid with one row per predictor name,
''' prefilled from the supplied dictionary. The Test button reads the numeric rows back through
''' ValuesTable and calls the 1D, 2D or multilinear evaluation that matches the table type, rounding
''' to the requested decimals. Entering or clicking a grid cell clears the previous result.
''' </summary>
Public Class dlgFromTableTester
    Private mdtTable As New DataTable("Values")
    Private mPvft As PerformanceObjects.clPerfVarFromTable
    Private miDecimals As Integer = 1
    Public Sub Initialize(pvft_ As PerformanceObjects.clPerfVarFromTable, decimals_ As Integer, dcValues As Dictionary(Of String, Double))
        'Fill the table  
        If IsNothing(pvft_) Then
            MsgBox("Table is nothin", MsgBoxStyle.Exclamation, "Table Tester")
            Me.Close()
            Exit Sub
        End If
        mPvft = pvft_
        miDecimals = decimals_
        Dim errmsg As String = ""
        ' Interpolation data must be prepared before any Eval call, so on failure the dialog
        ' closes and shows the returned error text.
        If mPvft.InitializeInterpolation(errmsg) = False Then
            Dim res = MsgBox("Cannot initialize interpolation information: " + errmsg, MsgBoxStyle.Exclamation, "Table Tester")
            Me.Close()
            Exit Sub
        End If
        mdtTable.Columns.Add("Variable", GetType(String))
        ' The value column holds text so the user can type anything. Numeric checking is left to
        ' ValuesTable, and prefilled doubles are stored as their text form.
        Dim dcValueColumn As DataColumn = mdtTable.Columns.Add("Value", GetType(String))
        ' A missing dictionary is treated as empty, so every value cell starts blank.
        If IsNothing(dcValues) Then dcValues = New Dictionary(Of String, Double)
        If IsNothing(mPvft.PredictVarNames) = False Then
            Dim nRow As DataRow
            For i = 0 To UBound(mPvft.PredictVarNames)
                nRow = mdtTable.Rows.Add()
                nRow("Variable") = mPvft.PredictVarNames(i)
                If dcValues.ContainsKey(mPvft.PredictVarNames(i)) Then
                    nRow("Value") = dcValues(mPvft.PredictVarNames(i))
                Else
                    nRow("Value") = ""
                End If
            Next
        End If
        Me.dgVars.DataSource = Me.mdtTable
        With dgVars
            .AllowUserToAddRows = False
            .ColumnHeadersVisible = True
            .RowHeadersVisible = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            ' Only the name column is locked, so users can edit values but cannot rename
            ' variables.
            .Columns(0).ReadOnly = True
            .Columns(1).Width = 50
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        deResetResults()
    End Sub
    Public ReadOnly Property ValuesTable As Dictionary(Of String, Double)
        Get
            Dim dcReturn As New Dictionary(Of String, Double)
            Try
                If Me.mdtTable.Rows.Count > 0 Then

                    For Each nRow As DataRow In Me.mdtTable.Rows
                        ' Blank, DBNull and non-numeric cells are skipped, so the result can hold
                        ' fewer entries than the grid has rows. For a repeated name, the first row
                        ' with a numeric value wins.
                        If dcReturn.ContainsKey(nRow.Item("Variable")) = False Then
                            Select Case True
                                Case IsDBNull(nRow.Item("Value"))
                                Case IsNumeric(nRow.Item("Value"))
                                    ' The text cell is converted to Double when added, for example
                                    ' "2.5" becomes 2.5.
                                    dcReturn.Add(nRow.Item("Variable"), nRow.Item("Value"))
                                Case Else
                            End Select
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            Return dcReturn
        End Get
    End Property
    Private Sub deResetResults()
        txtResult.Text = ""
        Me.lblMessage.Text = "Message"
    End Sub
    Private Sub deEvaluate(sender As Object, e As EventArgs) Handles btnTest.Click
        'Evaluate and show up in tessult area 
        lblMessage.Text = ""
        Dim dcValues As Dictionary(Of String, Double) = Me.ValuesTable
        ' Keys come only from grid rows, so the counts match only when every row parsed. For
        ' example, three predictors with one blank row give a count of 2, and evaluation stops.
        If dcValues.Count <> mPvft.PredictVarNames.Count Then
            Dim myres = MsgBox("Cannot evaluate. All variables are not available in the table or do not have a numeric value", , "Table Tester")
            Exit Sub
        End If
        'We are ok to plug in values and evaluate 
        Try
            Select Case mPvft.TableType
                Case PerformanceObjects.clPerfVarFromTable.TableTypeEnum.Table1D
                    ' The 1D and 2D cases take values by the dictionary's enumeration position,
                    ' which follows grid row order, rather than by name.
                    Dim db1D As Double = dcValues(dcValues.Keys(0))
                    ' With miDecimals = 1, a result of 12.345 is shown as 12.3.
                    txtResult.Text = Math.Round(mPvft.Eval1D(db1D), miDecimals)
                Case PerformanceObjects.clPerfVarFromTable.TableTypeEnum.Table2D
                    Dim db1D As Double = dcValues(dcValues.Keys(0))
                    Dim db2D As Double = dcValues(dcValues.Keys(1))
                    txtResult.Text = Math.Round(mPvft.Eval2D(db1D, db2D), miDecimals)
                Case PerformanceObjects.clPerfVarFromTable.TableTypeEnum.MultiLin
                    Dim arValues As New List(Of Double)
                    ' Multilinear evaluation gets the values by name, in PredictVarNames order.
                    For Each strvar As String In mPvft.PredictVarNames
                        arValues.Add(dcValues.Item(strvar))
                    Next
                    txtResult.Text = Math.Round(mPvft.EvalMultilin(arValues.ToArray()), miDecimals)
            End Select
        Catch ex As Exception
            ' Any exception during evaluation is reported here instead of leaving an old result on
            ' screen.
            lblMessage.Text = "Error trying to calculate result: " + ex.Message
            txtResult.Text = "<Error>"
        End Try
    End Sub
    Private Sub deClose(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub deCloseBy27(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    Private Sub deResetReults(sender As Object, e As DataGridViewCellEventArgs) Handles dgVars.CellContentClick
        deResetResults()
    End Sub
    ''' <summary>
    ''' Clearing the result when a cell is entered keeps a stale value from appearing next to edited
    ''' inputs.
    ''' </summary>
    Private Sub deResetReultsOnEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgVars.CellEnter
        deResetResults()
    End Sub
End Class
