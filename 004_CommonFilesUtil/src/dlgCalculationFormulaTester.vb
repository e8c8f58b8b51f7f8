' Lets the user type a number for each variable of a formula parser and evaluate the formula.
' Initialize must run first: it keeps the parser, fills the two-column VARS table with one row per
' name from GetAllVariables, takes each value from the passed dictionary or "0", and binds the
' table to the grid. btnTest_Click pushes the grid values into the parser and shows the result of
' Calculate or its error text. Entering or clicking a cell clears the last result. ValuesTable
' reads the table back so the caller can keep the edited values.
Imports CommonFilesUtil.JalneRel

Public Class dlgCalculationFormulaTester

#Region "DECLARATIONS"
    ''' <summary>
    ''' Backs dgVars; both columns hold strings, so values stay as the user typed them until they
    ''' are checked or converted.
    ''' </summary>
    Private dtVars As New DataTable("VARS")
    Private objParser As clMathFunctionParser
    Private Const cINITIAL_DEFAULT_NUMBER_VALUE As String = "0"
#End Region

#Region "EXTERNAL ROUTINES"

    Public Sub Initialize(ByVal formula_ As clMathFunctionParser, ByVal dcValues As Dictionary(Of String, Double))
        ' With no parser, the dialog shows an error, closes and returns before any columns or rows
        ' are built.
        If IsNothing(formula_) Then
            Dim rsp = MsgBox(My.Resources.MESSAGE_APPLICATION_ENVIRONMENT_ERROR, MsgBoxStyle.Exclamation, My.Application.Info.ProductName)
            Me.Close()
            Exit Sub
        End If
        objParser = formula_

        Dim colVariable = dtVars.Columns.Add("VARIABLE", GetType(String))
        Dim colValue = dtVars.Columns.Add("VALUE", GetType(String))

        Dim MyVariables = formula_.GetAllVariables

        If Not IsNothing(MyVariables) Then
            Dim rw As DataRow
            ' An empty array has UBound -1, so no rows are added.
            For I = 0 To UBound(MyVariables)
                rw = dtVars.Rows.Add
                rw.Item("VARIABLE") = MyVariables(I)
                If dcValues.ContainsKey(MyVariables(I)) Then
                    ' Known values are shown as text, e.g. 2.5 becomes "2.5" as formatted by the
                    ' current culture.
                    rw.Item("VALUE") = CStr(dcValues.Item(MyVariables(I)))
                Else
                    rw.Item("VALUE") = cINITIAL_DEFAULT_NUMBER_VALUE
                End If
            Next
        End If

        dgVars.DataSource = dtVars
        dgVars.AllowUserToAddRows = False
        dgVars.ColumnHeadersVisible = True
        dgVars.RowHeadersVisible = False
        dgVars.AllowUserToDeleteRows = False
        dgVars.AllowUserToOrderColumns = False
        ' Variable names are read-only; only the VALUE column can be edited.
        dgVars.Columns(0).ReadOnly = True
        dgVars.Columns(1).Width = 50
        dgVars.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        dgVars.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

        ResetDisplay()

    End Sub

    Public ReadOnly Property ValuesTable() As Dictionary(Of String, Double)
        Get
            Dim dc As New Dictionary(Of String, Double)
            Dim rwValue As DataRow
            If dtVars.Rows.Count > 0 Then
                For Each rwValue In dtVars.Rows
                    ' If a name appears twice, the first row wins and later rows are skipped.
                    If Not dc.ContainsKey(rwValue.Item("VARIABLE")) Then
                        Try
                            ' VALUE is a string and is converted to Double when added; a value
                            ' that won't convert throws, the error is swallowed, and that variable
                            ' is left out of the result.
                            dc.Add(rwValue.Item("VARIABLE"), rwValue.Item("VALUE"))
                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If

            Return dc
        End Get
    End Property
#End Region

#Region "INTERNAL ROUTINES"
    Private Sub ResetDisplay()
        txtResult.Text = ""
        lblMessage.Text = "Message"

    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        Dim strError As String
        If dgVars.RowCount > 0 Then

            For Each rwVariable As DataGridViewRow In dgVars.Rows
                If rwVariable.Index <> dgVars.NewRowIndex Then
                    ' Checking stops at the first non-numeric row; rows before it have already
                    ' been written into the parser.
                    If Not IsNumeric(rwVariable.Cells("VALUE").Value) Then
                        MsgBox("THE VALUE FOR VARIABLE " & rwVariable.Cells("VARIABLE").Value & " IS NOT A NUMERIC VALUE. PLEASE MODIFY IT.", MsgBoxStyle.Exclamation)
                        Exit Sub
                    Else
                        objParser.Item(rwVariable.Cells("VARIABLE").Value) = rwVariable.Cells("VALUE").Value
                    End If
                End If
            Next
        End If

        ' After Calculate, a non-empty strError counts as failure: the message shows it and the
        ' result box is reset to "0".
        strError = ""
        txtResult.Text = objParser.Calculate(strError)
        If strError <> "" Then
            lblMessage.Text = "ERROR: " & strError
            txtResult.Text = cINITIAL_DEFAULT_NUMBER_VALUE
        Else
            lblMessage.Text = cINITIAL_DEFAULT_NUMBER_VALUE
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()

    End Sub
    Private Sub Me_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub
    Private Sub dgVars_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgVars.CellContentClick
        ResetDisplay()
    End Sub

    Private Sub dgVars_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgVars.CellEnter
        ResetDisplay()
    End Sub
#End Region

End Class
