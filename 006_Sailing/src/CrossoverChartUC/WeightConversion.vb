' Holds pound and kilogram conversion factors together with small independent helper types: a
' ListView item comparer for sorting by one column, a field-only style record for a chart series,
' default column settings for a report data file, and a titled numeric range. The types share no
' state, and callers fill and use each one separately.
Imports System.Windows.Forms
Namespace CrossoverChartUC
Public Module WeightConversion
    '-----------------------------------------------------
    Public Const PoundsPerKilogram As Double = 2.20462 ' weight lbs/kg
    ''' <summary>
    ''' The two factors are reciprocal to about six digits: 2.20462 × 0.453592 ≈ 0.999998.
    ''' </summary>
    Public Const KilogramsPerPound As Double = 0.453592 'kg lb

    Public Class ListViewColumnComparer
        Implements IComparer
        Private columnIndex As Integer
        Private sortDirection As SortOrder

        ''' <summary>
        ''' column is the column index and order the sort direction used by every comparison.
        ''' </summary>
        Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
            columnIndex = column
            sortDirection = order
        End Sub

        ''' <summary>
        ''' Tries numeric comparison first, then dates, then text, and a typed comparison needs both
        ''' cells to qualify. For example, "10" against "9" compares as 10 &gt; 9, whereas text
        ''' order would put "10" first. Any order other than Ascending, including None, sorts
        ''' descending by swapping the arguments.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim X1 As ListViewItem
            Dim Y1 As ListViewItem
            X1 = CType(x, ListViewItem)
            Y1 = CType(y, ListViewItem)

            Dim STR1 As String
            ' A row with too few sub-items is treated as an empty cell, which is neither numeric
            ' nor a date, so that pair is compared as text.
            If X1.SubItems.Count > columnIndex Then STR1 = X1.SubItems(columnIndex).Text Else STR1 = ""
            Dim Str2 As String
            If Y1.SubItems.Count > columnIndex Then Str2 = Y1.SubItems(columnIndex).Text Else Str2 = ""
            If sortDirection = SortOrder.Ascending Then
                If (IsNumeric(STR1)) And (IsNumeric(Str2)) Then
                    Return CDbl(STR1).CompareTo(CDbl(Str2))
                ElseIf ((IsDate(STR1)) And (IsDate(Str2))) Then
                    Return Date.Parse(STR1).CompareTo(Date.Parse(Str2))
                Else : Return String.Compare(STR1, Str2)
                End If
            Else
                If (IsNumeric(STR1)) And (IsNumeric(Str2)) Then
                    Return CDbl(Str2).CompareTo(CDbl(STR1))
                ElseIf ((IsDate(STR1)) And (IsDate(Str2))) Then
                    Return Date.Parse(Str2).CompareTo(Date.Parse(STR1))
                Else : Return String.Compare(Str2, STR1)
                End If
            End If

        End Function
    End Class

    Public Class SeriesStyle
        Public Name As String
        Public IsVisible As Boolean
        ''' <summary>
        ''' Both arrays start as Nothing in the constructor, so callers must assign them before
        ''' reading values.
        ''' </summary>
        Public XValues(), YValues() As Double
        Public LineColor As System.Drawing.Color
        Public Stroke As NationalInstruments.UI.LineStyle
        Public LineWidth As Single
        Public MarkerSize As Integer
        Public Fill As NationalInstruments.UI.FillStyle
        Public IsFilled As Boolean
        Public Offset As System.Drawing.PointF
        Public ShowLabel As Boolean
        Public LabelFont As System.Drawing.Font
        Public LabelColor As System.Drawing.Color
        Public MinValue, MaxValue As Double

        Public Sub New()
            XValues = Nothing : YValues = Nothing
        End Sub
    End Class

    Public Class ReportOptions
        Public DataFilePath As String = ""
        Public TwsColumn As Integer = 1
        Public TwaColumn As Integer = 2
        Public HasSailCombo As Boolean = True
        Public SailNameColumn As Integer = 3
        Public PerfColumn As Integer = 4
        ''' <summary>
        ''' Each new instance gets its default header and footer from ResourceLoader.zy, looked up
        ''' with fixed keys.
        ''' </summary>
        Public HeaderText As String = ResourceLoader.zy(7839)
        Public FooterText As String = ResourceLoader.zy(4416)
    End Class

    Public Class ValueRange
        Public Title As String
        ''' <summary>
        ''' Step is bracketed because it is a Visual Basic keyword.
        ''' </summary>
        Public Minimum, Maximum, [Step] As Double
        Public Sub New()
        End Sub
    End Class

    '-----------------------------------------------------
End Module
End Namespace
