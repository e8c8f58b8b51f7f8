''' <summary>
''' Converts between a DataSeries and the form's controls: the Variable getter builds a new series
''' from the name, unit, default value, comments and the igMap grid, and the setter fills those
''' controls and rebuilds the grid from the series' Values.
''' </summary>
Public Class VariableEditorForm

    Private InputDictionary As New Hashtable
    Private ExchangeVariables As Generic.List(Of String)
    Private UpdateRefresh As Boolean = True

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Property Variable() As DataSeries
        Get
            Dim series As New DataSeries
            series.Caption = txtName.Text
            series.Unit = cboVariable.Text
            ' Empty or non-numeric default text leaves BaseValue unset on the new series.
            If String.IsNullOrEmpty(txtDefaultValue.Text) = False AndAlso IsNumeric(txtDefaultValue.Text) Then
                series.BaseValue = CDbl(txtDefaultValue.Text)
            End If
            If igMap.Rows.Count > 0 Then
                For x As Integer = 0 To igMap.Rows.Count - 1
                    ' Each grid row supplies one name-to-number entry in Values; rows with a blank
                    ' name are skipped and names are trimmed of spaces.
                    Dim varName As String = CStr(igMap.Rows(x).Cells(StringTable.GetString(2293)).Value)
                    If String.IsNullOrWhiteSpace(varName) = False Then
                        varName = varName.Trim(" "c)
                        ' The first row with a given name wins, so rows "A"/1 and " A "/2 yield
                        ' only A=1.
                        If series.Values.ContainsKey(varName) = False Then
                            Dim mapStr As String = CStr(igMap.Rows(x).Cells(StringTable.GetString(1068)).Value)
                            ' Rows whose value cell is empty or non-numeric add nothing.
                            If String.IsNullOrEmpty(mapStr) = False AndAlso IsNumeric(mapStr) Then
                                series.Values.Add(varName, CDbl(mapStr))
                            End If
                        End If
                    End If
                Next
            End If
            series.Note = txtComments.Text
            Return series
        End Get
        Set(value As DataSeries)
            Try
                cboVariable.SelectedIndex = cboVariable.Items.IndexOf(value.Unit)
            Catch ex As Exception
            End Try
            txtName.Text = value.Caption
            txtDefaultValue.Text = CStr(value.BaseValue)
            txtComments.Text = value.Note
            ' Clearing first keeps rows from an earlier set from accumulating.
            igMap.Rows.Clear()
            For Each act As String In value.Values.Keys
                Dim R As TenTec.Windows.iGridLib.iGRow = igMap.Rows.Add
                R.Cells(StringTable.GetString(2293)).Value = act
                R.Cells(StringTable.GetString(1068)).Value = value.Values(act)
            Next

        End Set
    End Property

End Class
