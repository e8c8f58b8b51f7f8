''' <summary>
''' Converts between a ValueFormat and the form's controls: the Definition getter builds a new one
''' from the name, type, decimals and formula inputs, and the setter fills those inputs from one.
''' </summary>
Public Class CalcEditorForm

    Private _Variables As Generic.Dictionary(Of String, LogOptions)
    Private hshTest As New Hashtable
    Private _OutputFormulas As Generic.List(Of String)

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Property Definition() As ValueFormat
        Get
            Dim frm As New ValueFormat
            frm.Prefix = txtCalc_Name.Text
            frm.Style = ValueFormats.DisplayMode.Number
            ' Any type text other than the two angle entries leaves the style as Number.
            Select Case cboCalc_Type.Text
                Case StringTable.GetString(1081)
                    frm.Style = ValueFormats.DisplayMode.Angle180
                Case StringTable.GetString(1098)
                    frm.Style = ValueFormats.DisplayMode.Angle360
            End Select
            ' The decimals combo text must parse as an integer here.
            frm.DecimalPlaces = CInt(cboCalc_Decimals.Text)
            frm.Suffix = txtCalc_Formula.Text.Replace(StringTable.GetString(1190), StringTable.GetString(1187))

            Return frm
        End Get
        Set(value As ValueFormat)
            txtCalc_Name.Text = value.Prefix
            ' Selects the default type entry first, but IndexOf returns -1 for a style name not in
            ' the list, which clears the selection.
            cboCalc_Type.SelectedIndex = cboCalc_Type.Items.IndexOf(StringTable.GetString(1068))
            Try
                cboCalc_Type.SelectedIndex = cboCalc_Type.Items.IndexOf(value.Style.ToString)
            Catch ex As Exception

            End Try
            ' Writes the style resolved from the combo back onto the passed-in value.
            Select Case cboCalc_Type.Text
                Case StringTable.GetString(1081)
                    value.Style = ValueFormats.DisplayMode.Angle180
                Case StringTable.GetString(1098)
                    value.Style = ValueFormats.DisplayMode.Angle360
            End Select
            cboCalc_Decimals.SelectedIndex = cboCalc_Decimals.Items.IndexOf(CStr(value.DecimalPlaces))
            txtCalc_Formula.Text = value.Suffix
        End Set
    End Property

End Class
