' Provides a dialog for trying out a parsed boolean filter formula against values the user types
' in. Initialize stores the parser, lists each of its variables in a two-column table with a test
' value, and binds that table to the grid. On Test, every value is checked as numeric and written
' into the parser by variable name, then Evaluate runs and the upper-cased result or its error
' text is shown. Any cell click or entry clears the old result. Initialize must run before Test is
' clicked, because the handler uses the parser it stores.
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.JalneRel
Public Class dlgFilterFormulaTester


    ''' <summary>
    ''' Holds the rows bound to dgVars. ValuesTable reads the user's edits back from this table, not
    ''' from the grid.
    ''' </summary>
    Dim tblV As New DataTable("Table")

    Dim m_objFilterParse As clBoolFunctionParser


    Public Sub Initialize(formula_ As clBoolFunctionParser, hshValues As Hashtable)
        If IsNothing(formula_) Then
            ' On a missing formula the dialog closes before any columns are added, so ValuesTable
            ' then returns an empty Hashtable.
            Dim a = MsgBox("Could not parse formula!", MsgBoxStyle.Exclamation, Title:="Error!")
            Me.Close()
            Exit Sub
        End If
        Me.m_objFilterParse = formula_

        Dim Col1 As DataColumn = tblV.Columns.Add("VarNames", GetType(String))
        Dim Col2 As DataColumn = tblV.Columns.Add("test", GetType(String))

        Dim vars() As String = formula_.GetVariables(Nothing)

        ' When the parser returns no variable array, the grid keeps its two columns but has no
        ' rows.
        If Not IsNothing(vars) Then


            Dim dr As DataRow
            For i As Integer = 0 To UBound(vars)
                dr = tblV.Rows.Add()
                dr("VarNames") = vars(i)
                If hshValues.ContainsKey(vars(i)) Then
                    dr("test") = CStr(hshValues.Item(vars(i)))
                Else
                    ' A variable with no supplied value starts at "1", so Test has a numeric value
                    ' for every row.
                    dr("test") = "1"
                End If
            Next i
        End If

        dgVars.DataSource = tblV
        dgVars.AllowUserToAddRows = False
        dgVars.ColumnHeadersVisible = True
        dgVars.RowHeadersVisible = False
        dgVars.AllowUserToDeleteRows = False
        dgVars.AllowUserToOrderColumns = False

        ' Only the value column can be edited, since the names are the keys written into the
        ' parser.
        dgVars.Columns(0).ReadOnly = True
        dgVars.Columns(1).Width = 50
        dgVars.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        dgVars.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

        ResetResult()


    End Sub

    Public ReadOnly Property ValuesTable As Hashtable
        Get
            ValuesTable = New Hashtable

            If Me.tblV.Rows.Count > 0 Then
                For Each dr As DataRow In Me.tblV.Rows
                    ' The keys are the variable names, and the values are the cell contents as
                    ' entered.
                    Call ValuesTable.Add(dr("VarNames"), dr("test"))
                Next dr
            End If

        End Get
    End Property

    Private Sub ResetResult()

        txtResult.Text = ""
        lblMessage.Text = "Message"

    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click

        'Complete the list of variable values
        If dgVars.RowCount > 0 Then
            For Each row As DataGridViewRow In dgVars.Rows

                If row.Index = dgVars.NewRowIndex Then
                    'Skip
                Else
                    ' This uses the project's IsNumeric, not the VB one. The loop stops at the
                    ' first bad value, and values already written to the parser for earlier rows
                    ' stay set.
                    If Not CommonFilesUtil.modUtilities.IsNumeric(CStr(row.Cells("test").Value)) Then
                        MsgBox("Value of variable " & row.Cells("VarNames").Value & " is not numeric! Use dot as decimal separator!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    Else
                        m_objFilterParse(CStr(row.Cells("VarNames").Value)) = row.Cells("test").Value
                    End If
                End If


            Next row
        End If

        'Perform check
        Dim r As String = ""
        ' Evaluate reports any error through r. The returned value is shown as upper-cased text.
        txtResult.Text = Me.m_objFilterParse.Evaluate(r).ToString.ToUpper

        'Show result
        If r <> "" Then
            lblMessage.Text = "Error: " & r
            ' On an error the partial result text is replaced, so only the message carries detail.
            txtResult.Text = "ERROR"
        Else
            lblMessage.Text = "Evaluation result"
        End If

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub dlgFilterFormulaTester_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        'Check if the key pressed was Escape
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub dgVars_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgVars.CellContentClick

        ' Clears the result whenever a cell is clicked or entered, so an old result is never shown
        ' next to edited values.
        ResetResult()

    End Sub

    Private Sub dgVars_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgVars.CellEnter

        ResetResult()

    End Sub
End Class
