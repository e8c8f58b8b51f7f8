' Lets the user edit three sets of per-property filters (main, jib and spin), each loaded from a
' clVSparsStripe into a string-typed DataTable bound to its own DataGridView. Each row holds a
' minimum, a maximum and a tack comparison operator for one entry of
' PerfConstants.VSPARS_STRIPE_PROP. OK runs checkTable over all three grids and closes the dialog
' only when every non-blank cell is acceptable. The GetFilter default property then rebuilds a
' fresh clVSparsStripe from one grid's cells, using the same text normalisation as the check so
' accepted text converts the same way.
Imports CommonFilesPerf.PerformanceObjects

Public Class dlgVSparsDataFilter

    ''' <summary>
    ''' Backing tables, one per grid; the grids stay bound to them for the life of the dialog.
    ''' </summary>
    Private mainDt As New DataTable
    Private jibDt As New DataTable
    Private spinDt As New DataTable
    ''' <summary>
    ''' The only operators a tack cell may hold; fillTable blanks any other stored sign, and
    ''' checkTable rejects any other typed text.
    ''' </summary>
    Private tackSignList() As String = {Protractor.OP_GREATER_OR_EQUAL,
                                        Protractor.OP_EQUAL,
                                        Protractor.OP_LESS_OR_EQUAL}
    ''' <summary>
    ''' Any of the three stripes may be Nothing, which gives that grid all blank cells. All three
    ''' grids get the same rows in the same order, which checkTable relies on.
    ''' </summary>
    Sub New(ByVal stripeFilter_Main As clVSparsStripe, ByVal stripeFilter_Jib As clVSparsStripe, ByVal stripeFilter_Spin As clVSparsStripe)

        ' This call is required by the designer.
        InitializeComponent()
        fillTable(stripeFilter_Main, mainDt, dgMain)
        fillTable(stripeFilter_Jib, jibDt, dgJib)
        fillTable(stripeFilter_Spin, spinDt, dgSpin)

        ' Add any initialization after the InitializeComponent() call.
        For Each c As DataGridViewCell In dgMain.SelectedCells
            ' Clears whatever cells are selected once the grids are filled, so each grid opens
            ' with nothing highlighted.
            c.Selected = False

        Next
        For Each c As DataGridViewCell In dgJib.SelectedCells
            c.Selected = False

        Next
        For Each c As DataGridViewCell In dgSpin.SelectedCells
            c.Selected = False

        Next

    End Sub

    ''' <summary>
    ''' Adds four string columns to dt and binds it to dg, so the grid generates one column per
    ''' table column, then styles those columns by name. The names used with dg.Columns must match
    ''' the DataTable column names. Rows are added after binding, one per VSPARS_STRIPE_PROP entry
    ''' in that order, so row i of every grid maps to index i of a clVSparsStripe.
    ''' </summary>
    Private Sub fillTable(ByVal s As clVSparsStripe, ByRef dt As DataTable, ByRef dg As DataGridView)

        dt.Columns.Add("Property", GetType(String))


        ' Value columns are String so that a blank can stand for no filter, and typed text is only
        ' checked later in checkTable.
        Dim c0 As DataColumn = dt.Columns.Add("Min Value", GetType(String))
        Dim c1 As DataColumn = dt.Columns.Add("Max Value", GetType(String))
        Dim c2 As DataColumn = dt.Columns.Add("Tack-Value check", GetType(String))

        dg.DataSource = dt
        dg.Columns("Property").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dg.Columns("Property").HeaderText = "Property"
        dg.Columns("Property").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dg.Columns("Property").ReadOnly = True
        dg.Columns("Property").CellTemplate.Style.Font = New Font(dgMain.Font, FontStyle.Bold)

        dg.Columns("Min Value").Width = 50
        dg.Columns("Min Value").HeaderText = "Min Value"
        dg.Columns("Min Value").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dg.Columns("Min Value").ReadOnly = False


        dg.Columns("Max Value").Width = 50
        dg.Columns("Max Value").HeaderText = "Max Value"
        dg.Columns("Max Value").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dg.Columns("Max Value").ReadOnly = False

        dg.Columns("Tack-Value check").Width = 50
        dg.Columns("Tack-Value check").HeaderText = "Tack-Value check"
        dg.Columns("Tack-Value check").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dg.Columns("Tack-Value check").ReadOnly = False

        dg.RowHeadersVisible = False
        dg.ColumnHeadersDefaultCellStyle.Font = New Font(dg.Font, FontStyle.Bold)     ' use bold header
        dg.ColumnHeadersVisible = True

        dg.AllowUserToResizeColumns = True
        dg.AllowUserToResizeRows = False
        dg.AllowUserToDeleteRows = False
        dg.AllowUserToAddRows = False
        ' Single-cell selection, together with the SelectionChanged handler, keeps a Property cell
        ' from staying selected.
        dg.SelectionMode = DataGridViewSelectionMode.CellSelect
        dg.MultiSelect = False
        dg.AllowUserToOrderColumns = False
        For Each col As DataGridViewColumn In dg.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        dg.AlternatingRowsDefaultCellStyle.BackColor = Color.LightGray
        Dim i As Integer

        For i = 0 To UBound(PerfConstants.VSPARS_STRIPE_PROP)
            Dim nr As DataRow = dt.NewRow
            nr("Property") = PerfConstants.VSPARS_STRIPE_PROP(i)
            If IsNothing(s) Then
                nr("Min Value") = ""
                nr("Max Value") = ""
                nr("Tack-Value check") = ""
            Else
                ' A NaN minimum means no filter and shows as blank. Any other Double is turned
                ' into text in the current culture; for example, 1.5 shows as "1,5" where the
                ' decimal separator is a comma, and GetFilter parses it back in the same culture.
                If Double.IsNaN(s(i)) Then
                    nr("Min Value") = ""
                Else
                    nr("Min Value") = s(i)
                End If

                If Double.IsNaN(s.MaxValueFilter(i)) Then
                    nr("Max Value") = ""
                Else
                    nr("Max Value") = s.MaxValueFilter(i)
                End If
                ' A stored sign outside tackSignList shows as blank, so each tack cell starts with
                ' a valid operator or nothing.
                If s.TackSign(i) <> "" Then
                    If tackSignList.Contains(s.TackSign(i)) Then
                        nr("Tack-Value check") = s.TackSign(i)
                    Else
                        nr("Tack-Value check") = ""
                    End If

                Else
                    nr("Tack-Value check") = ""
                End If


            End If
            dt.Rows.Add(nr)

        Next
    End Sub
    ''' <summary>
    ''' Returns a new clVSparsStripe read from the grid for sailtype; any value other than Main or
    ''' Jib reads the spin grid. Blank or non-numeric min and max cells, and tack cells that match
    ''' none of the three operators, leave that index of the result as a new clVSparsStripe has it.
    ''' </summary>
    Default Public ReadOnly Property GetFilter(ByVal sailtype As VSparsSailType) As clVSparsStripe
        Get
            Dim rez As New clVSparsStripe
            Dim str As String
            Dim i As Integer
            Dim dg As DataGridView
            Select Case sailtype
                Case VSparsSailType.Main
                    dg = dgMain
                Case VSparsSailType.Jib
                    dg = dgJib
                Case Else
                    dg = dgSpin
            End Select

            For i = 0 To dg.RowCount - 1
                ' Cells 1, 2 and 3 are Min Value, Max Value and Tack-Value check, in the order
                ' fillTable added them; a DBNull cell is skipped entirely.
                If Not IsDBNull(dg.Rows(i).Cells(1).Value) Then
                    str = dg.Rows(i).Cells(1).Value

                    ' Text is normalised to the current culture's decimal separator before
                    ' IsNumeric and CDbl, which parse with the current culture.
                    str = str.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                    If str <> "" Then

                        ' For example, under a comma-decimal culture "2.5" becomes "2,5" and CDbl
                        ' gives 2.5; under a dot-decimal culture the replacement changes nothing.
                        If IsNumeric(str) Then

                            rez(i) = CDbl(str)
                        End If
                    End If
                End If

                If Not IsDBNull(dg.Rows(i).Cells(2).Value) Then
                    str = dg.Rows(i).Cells(2).Value
                    str = str.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                    If str <> "" Then
                        If IsNumeric(str) Then

                            rez.MaxValueFilter(i) = CDbl(str)
                        End If
                    End If
                End If
                If Not IsDBNull(dg.Rows(i).Cells(3).Value) Then

                    str = dg.Rows(i).Cells(3).Value
                    ' The tack text is compared after this replacement with the three operator
                    ' constants, the same comparison checkTable makes through tackSignList.
                    str = str.Replace(".", ",")
                    If str = Protractor.OP_GREATER_OR_EQUAL Or str = Protractor.OP_EQUAL Or str = Protractor.OP_LESS_OR_EQUAL Then
                        rez.TackSign(i) = str
                    End If
                End If

            Next

            Return rez
        End Get
    End Property
    ''' <summary>
    ''' Checks every row of all three grids, visiting the Main, Jib and Spin cells of each row in
    ''' turn. It stops at the first bad cell with a message naming the grid, property and column.
    ''' Rows of dgJib and dgSpin are indexed within dgMain's row count, which holds because
    ''' fillTable gives each grid one row per VSPARS_STRIPE_PROP entry. Blank and DBNull cells
    ''' always pass.
    ''' </summary>
    Private Function checkTable() As Boolean
        Dim str As String
        Dim i As Integer

        For i = 0 To dgMain.RowCount - 1

            If Not IsDBNull(dgMain.Rows(i).Cells(1).Value) Then
                str = dgMain.Rows(i).Cells(1).Value
                ' The same "." to decimal separator replacement as in GetFilter, so any text
                ' accepted here also passes IsNumeric there.
                str = str.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                If str <> "" Then
                    If Not IsNumeric(str) Then
                        MsgBox("Bad numeric format Main Grid, Property : " & dgMain.Rows(i).Cells(0).Value & " (Min Value)", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

            If Not IsDBNull(dgMain.Rows(i).Cells(2).Value) Then
                str = dgMain.Rows(i).Cells(2).Value
                str = str.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                If str <> "" Then
                    If Not IsNumeric(str) Then
                        MsgBox("Bad numeric format Main Grid, Property : " & dgMain.Rows(i).Cells(0).Value & " (Max Value)", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

            If Not IsDBNull(dgMain.Rows(i).Cells(3).Value) Then
                str = dgMain.Rows(i).Cells(3).Value
                ' Tack text gets the same replacement GetFilter applies and is then matched
                ' against tackSignList.
                str = str.Replace(".", ",")
                If str <> "" Then
                    If Not tackSignList.Contains(str) Then
                        MsgBox("Bad select Tack - Value check in Main Grid, Property : " & dgMain.Rows(i).Cells(0).Value & " (Tack - Value check)", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

            ' -----------jib
            If Not IsDBNull(dgJib.Rows(i).Cells(1).Value) Then
                str = dgJib.Rows(i).Cells(1).Value
                str = str.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                If str <> "" Then
                    If Not IsNumeric(str) Then
                        MsgBox("Bad numeric format Jib Grid, Property : " & dgJib.Rows(i).Cells(0).Value & " (Min Value)", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

            If Not IsDBNull(dgJib.Rows(i).Cells(2).Value) Then
                str = dgJib.Rows(i).Cells(2).Value
                str = str.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                If str <> "" Then
                    If Not IsNumeric(str) Then
                        MsgBox("Bad numeric format Jib Grid, Property : " & dgJib.Rows(i).Cells(0).Value & " (Max Value)", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

            If Not IsDBNull(dgJib.Rows(i).Cells(3).Value) Then
                str = dgJib.Rows(i).Cells(3).Value
                str = str.Replace(".", ",")
                If str <> "" Then

                    If Not tackSignList.Contains(str) Then
                        MsgBox("Bad select Tack - Value check in Jib Grid, Property : " & dgJib.Rows(i).Cells(0).Value & " (Tack - Value check)", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

            '--- Spin

            If Not IsDBNull(dgSpin.Rows(i).Cells(1).Value) Then
                str = dgSpin.Rows(i).Cells(1).Value
                str = str.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                If str <> "" Then
                    If Not IsNumeric(str) Then
                        MsgBox("Bad numeric format Spin Grid, Property : " & dgSpin.Rows(i).Cells(0).Value & " (Min Value)", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

            If Not IsDBNull(dgSpin.Rows(i).Cells(2).Value) Then
                str = dgSpin.Rows(i).Cells(2).Value
                str = str.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                If str <> "" Then
                    If Not IsNumeric(str) Then
                        MsgBox("Bad numeric format Spin Grid, Property : " & dgSpin.Rows(i).Cells(0).Value & " (Max Value)", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

            If Not IsDBNull(dgSpin.Rows(i).Cells(3).Value) Then
                str = dgSpin.Rows(i).Cells(3).Value
                str = str.Replace(".", ",")
                If str <> "" Then

                    If Not tackSignList.Contains(str) Then
                        MsgBox("Bad select Tack - Value check in Spin Grid, Property : " & dgSpin.Rows(i).Cells(0).Value & " (Tack - Value check)", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
            End If

        Next
        Return True

    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' When validation fails, the dialog stays open with its edits so the user can correct the
        ' cell named in the message.
        If checkTable() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel skips checkTable, so GetFilter would still read whatever text the grids hold.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Shared by all three grids through sender. Any selected cell in column 0 is deselected, so
    ''' with MultiSelect off, clicking a Property label leaves that grid with no selected cell.
    ''' </summary>
    Private Sub dgMain_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgMain.SelectionChanged, dgJib.SelectionChanged, dgSpin.SelectionChanged
        For Each c As DataGridViewCell In CType(sender, DataGridView).SelectedCells
            If c.ColumnIndex = 0 Then
                c.Selected = False             ' disable select column "Property"
            End If
        Next
    End Sub
End Class
