' Dialog for choosing crossover-chart options and wind-speed (TWS) and wind-angle (TWA) bins. Its
' option controls are exposed through get/set pairs, and the separator and tolerance combo text is
' turned into usable values. The caller may fill TwsBinValues and TwaBinValues before showing it,
' and auto-generate writes them into the bin boxes. OK parses the boxes back into those arrays and
' closes only when both parse. The default-bin boxes hold stored text that save and get copy to
' and from.
Namespace CrossoverChartUC
Partial Public Class WindBinsForm

    Public Function GetFirstRowTwaChecked() As Boolean
        Return chkFirstRowTWA.Checked
    End Function

    Public Sub SetFirstRowTwaChecked(value As Boolean)
        chkFirstRowTWA.Checked = value
    End Sub

    Public Function GetTwsAscChecked() As Boolean
        Return chkTWSAsc.Checked
    End Function

    Public Sub SetTwsAscChecked(value As Boolean)
        chkTWSAsc.Checked = value
    End Sub

    Public Function GetTwaAscChecked() As Boolean
        Return chkTWAAsc.Checked
    End Function

    Public Sub SetTwaAscChecked(value As Boolean)
        chkTWAAsc.Checked = value
    End Sub

    Public Function GetDisplayNameChecked() As Boolean
        ' Name-only and name-and-colour both count as showing the name, so this getter and the
        ' colour getter are both true for the combined option.
        Return rdbDisplayNameOnly.Checked Or rdbDisplayNameAndColour.Checked
    End Function

    Public Function GetDisplayColourChecked() As Boolean
        Return rdbDisplayColourOnly.Checked Or rdbDisplayNameAndColour.Checked
    End Function

    Public Function GetAddNoteChecked() As Boolean
        Return chkAddNoteToTargetCells.Checked
    End Function

    Public Sub SetAddNoteChecked(value As Boolean)
        chkAddNoteToTargetCells.Checked = value
    End Sub

    Public Function GetDisplayLegendChecked() As Boolean
        Return chkDisplayLegend.Checked
    End Function

    Public Sub SetDisplayLegendChecked(value As Boolean)
        chkDisplayLegend.Checked = value
    End Sub

    Public Function GetAllowCrossoverChecked() As Boolean
        Return chkAllowCrossover.Checked
    End Function

    Public Sub SetAllowCrossoverChecked(value As Boolean)
        chkAllowCrossover.Checked = value
    End Sub

    Public Function GetSailsSeparator() As String
        ' The two named choices become control characters (9 for tab, 10 for line feed). Any other
        ' text, including text typed into the box, is returned as the separator itself.
        Select Case cboSailsSeparator.Text
            Case "Tab" : Return Chr(9)
            Case "Line Break" : Return Chr(10)
            Case Else : Return cboSailsSeparator.Text
        End Select
    End Function

    Public Function GetBinPercentage() As Double
        Try
            ' Strips " %" and subtracts from 100, so "30 %" gives 70 and "50" gives 50. Text that
            ' will not convert falls to the catch and yields 50.
            Dim dblPct As Double = (100.0 - CDbl(cboBinTolerance.Text.Replace(" %", "")))
            ' A tolerance of 100 would give 0, so it is replaced by 0.1 to keep the result from
            ' being exactly zero.
            If dblPct = 0 Then dblPct = 0.1
            Return dblPct
        Catch ex As Exception
            Return 50
        End Try
    End Function

    Public Function GetComments() As String
        Return txtComments.Text
    End Function

    Public Sub SetComments(value As String)
        txtComments.Text = value
    End Sub

    ''' <summary>
    ''' These arrays work in both directions: they are read by auto-generate and overwritten by OK.
    ''' </summary>
    Public TwsBinValues As Double()
    Public TwaBinValues As Double()

    Public Sub New()
        InitializeComponent()
        ' Sets the initial enabled state here because the CheckedChanged handler is attached only
        ' further down.
        cboSailsSeparator.Enabled = chkAllowCrossover.Checked
        ' IndexOf returns -1 when the item is absent, which leaves the combo with no selection.
        cboSailsSeparator.SelectedIndex = cboSailsSeparator.Items.IndexOf("Tab")
        cboBinTolerance.SelectedIndex = cboBinTolerance.Items.IndexOf("50")
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
        AddHandler txtTWABin.KeyPress, AddressOf BinBox_KeyPress
        AddHandler txtTWSBin.KeyPress, AddressOf BinBox_KeyPress
        AddHandler chkAllowCrossover.CheckedChanged, AddressOf chkAllowCrossover_CheckedChanged
        AddHandler btnSaveDefaultBins.Click, AddressOf btnSaveDefaultBins_Click
        AddHandler btnGetDefaultBins.Click, AddressOf btnGetDefaultBins_Click
        ' Button1 and Button2 reuse the OK and Cancel handlers, so they behave the same way.
        AddHandler Button1.Click, AddressOf OK_Button_Click
        AddHandler Button2.Click, AddressOf Cancel_Button_Click
        AddHandler rdbDisplayNameOnly.CheckedChanged, AddressOf rdbDisplay_CheckedChanged
        AddHandler rdbDisplayColourOnly.CheckedChanged, AddressOf rdbDisplay_CheckedChanged
        AddHandler rdbDisplayNameAndColour.CheckedChanged, AddressOf rdbDisplay_CheckedChanged
        AddHandler btnAutoGenerateBins.Click, AddressOf btnAutoGenerateBins_Click
        AddHandler btnMinBinPctgHelp.Click, AddressOf btnMinBinPctgHelp_Click
    End Sub


    Private Sub chkAllowCrossover_CheckedChanged(sender As Object, e As EventArgs)
        cboSailsSeparator.Enabled = chkAllowCrossover.Checked
    End Sub

    Private Sub btnGetDefaultBins_Click(sender As Object, e As EventArgs)
        ' Copies the stored default text as-is, with no parsing; bad text surfaces only at OK.
        txtTWSBin.Text = txtTWSBin_Default.Text
        txtTWABin.Text = txtTWABin_Default.Text
    End Sub

    Private Sub btnSaveDefaultBins_Click(sender As Object, e As EventArgs)
        txtTWSBin_Default.Text = txtTWSBin.Text
        txtTWABin_Default.Text = txtTWABin.Text
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The bin arrays keep whatever they held before the dialog opened.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>The caller's bins (TwsBinValues, TwaBinValues), when it gave any.</summary>
    Private Sub btnAutoGenerateBins_Click(sender As Object, e As EventArgs)
        If Not IsNothing(TwsBinValues) Then txtTWSBin.Text = BinsText(TwsBinValues)
        If Not IsNothing(TwaBinValues) Then txtTWABin.Text = BinsText(TwaBinValues)
    End Sub

    Private Sub rdbDisplay_CheckedChanged(sender As Object, e As EventArgs)
        ' The legend checkbox is enabled only while an option that shows colour is selected.
        chkDisplayLegend.Enabled = GetDisplayColourChecked()
    End Sub

    ''' <summary>Closes with the bins read into TwsBinValues and TwaBinValues; stays open on a bad bin.</summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Both boxes are parsed before the check, so neither parse is skipped when the other
        ' fails.
        Dim tws() As Double = ParseBins(txtTWSBin, epErrorProvider), twa() As Double = ParseBins(txtTWABin, epErrorProvider)
        If IsNothing(tws) OrElse IsNothing(twa) Then Exit Sub
        ' The arrays are replaced only after both parses succeed, so a failed OK leaves the
        ' earlier values intact.
        TwsBinValues = tws
        TwaBinValues = twa
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
End Namespace
