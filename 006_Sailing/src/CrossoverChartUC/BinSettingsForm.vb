' A dialog for choosing how a crossover chart's wind bins are set and how its table text is laid
' out. The caller can fill the two public bin arrays before showing it, which lets the
' auto-generate button write them into the text boxes. The getters and setters pass the layout
' choices in and out through the form's controls. On OK, both text boxes are parsed back into the
' same arrays, and the dialog closes only if both parse.
Imports System.Windows.Forms
Namespace CrossoverChartUC
Partial Public Class BinSettingsForm

    Public _twsBinValues As Double()
    Public _twaBinValues As Double()

    Public Sub New()
        InitializeComponent()
        ' Sync this once here, because the CheckedChanged handler is only attached below and does
        ' not run for the designer's starting state.
        cboSailsSeparator.Enabled = chkAllowCrossover.Checked
        cboSailsSeparator.SelectedIndex = cboSailsSeparator.Items.IndexOf("")
        cboBinTolerance.SelectedIndex = cboBinTolerance.Items.IndexOf("")
        ' Handlers are wired in code rather than with Handles clauses, so each control's event is
        ' attached exactly once, here.
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
        AddHandler btnGetDefaultBins.Click, AddressOf btnGetDefaultBins_Click
        AddHandler txtTWABin.KeyPress, AddressOf BinBox_KeyPress
        AddHandler txtTWSBin.KeyPress, AddressOf BinBox_KeyPress
        AddHandler rdbExpedition.CheckedChanged, AddressOf rdbFormat_CheckedChanged
        AddHandler rdbCustom.CheckedChanged, AddressOf rdbFormat_CheckedChanged
        AddHandler chkAllowCrossover.CheckedChanged, AddressOf chkAllowCrossover_CheckedChanged
        AddHandler btnSaveDefaultBins.Click, AddressOf btnSaveDefaultBins_Click
        AddHandler btnAutoGenerateBins.Click, AddressOf btnAutoGenerateBins_Click
        AddHandler btnMinBinPctgHelp.Click, AddressOf btnMinBinPctgHelp_Click
    End Sub

    Public Function GetFirstRowTwa() As Boolean
        Return chkFirstRowTWA.Checked
    End Function

    Public Sub SetFirstRowTwa(value As Boolean)
        chkFirstRowTWA.Checked = value
    End Sub

    Public Function GetTwsAsc() As Boolean
        Return chkTWSAsc.Checked
    End Function

    Public Sub SetTwsAsc(value As Boolean)
        chkTWSAsc.Checked = value
    End Sub

    Public Function GetTwaAsc() As Boolean
        Return chkTWAAsc.Checked
    End Function

    Public Sub SetTwaAsc(value As Boolean)
        chkTWAAsc.Checked = value
    End Sub

    Public Function GetSailsSeparator() As String
        ' Whatever is in the box, picked from the list or typed in, comes back unchanged.
        Select Case cboSailsSeparator.Text
            Case "," : Return ","
            Case ";" : Return ";"
            Case Else : Return cboSailsSeparator.Text
        End Select
    End Function

    Public Function GetBinPercentage() As Double
        Try
            ' A tolerance of "20 %" gives 100 - 20 = 80.
            GetBinPercentage = 100 - CDbl(cboBinTolerance.Text.Replace(" %", ""))

            ' A tolerance of "100 %" would give 0, so the smallest result returned is 0.1.
            If GetBinPercentage = 0 Then GetBinPercentage = 0.1

        Catch ex As Exception
            ' Any text that CDbl cannot read, such as an empty box, falls back to 50.
            GetBinPercentage = 50
        End Try
    End Function


    Private Sub chkAllowCrossover_CheckedChanged(sender As Object, e As EventArgs)
        cboSailsSeparator.Enabled = chkAllowCrossover.Checked
    End Sub

    Private Sub btnGetDefaultBins_Click(sender As Object, e As EventArgs)
        ' The default text boxes act as the store, so this undoes edits back to the last saved
        ' defaults.
        txtTWSBin.Text = txtTWSBin_Default.Text
        txtTWABin.Text = txtTWABin_Default.Text
    End Sub

    Private Sub btnSaveDefaultBins_Click(sender As Object, e As EventArgs)
        ' Saving overwrites the stored defaults with whatever is in the boxes now, valid or not.
        txtTWSBin_Default.Text = txtTWSBin.Text
        txtTWABin_Default.Text = txtTWABin.Text
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Cancel leaves both bin arrays as they were.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnAutoGenerateBins_Click(sender As Object, e As EventArgs)
        ' Each box is filled only when its array was supplied, so a missing array leaves that
        ' box's text alone.
        If Not IsNothing(_twsBinValues) Then txtTWSBin.Text = BinsText(_twsBinValues)
        If Not IsNothing(_twaBinValues) Then txtTWABin.Text = BinsText(_twaBinValues)
    End Sub

    ''' <summary>Expedition's table has a fixed layout (TWA in the first row, both ascending, tab separated).</summary>
    Private Sub rdbFormat_CheckedChanged(sender As Object, e As EventArgs)
        If rdbExpedition.Checked Then
            chkFirstRowTWA.Checked = True
            chkTWSAsc.Checked = True
            chkTWAAsc.Checked = True
            rdbFieldSeparator_tab.Checked = True
        End If
        ' Choosing Expedition forces its layout above and then locks the options, so they cannot
        ' be changed afterwards.
        gpOptions.Enabled = rdbCustom.Checked
        gpFileType.Enabled = rdbCustom.Checked
    End Sub

    ''' <summary>The field separator chosen for the text file.</summary>
    Public Function GetFieldSeparator() As String
        If rdbFieldSeparator_comma.Checked Then Return ","
        If rdbFieldSeparator_semicol.Checked Then Return ";"
        Return vbTab
    End Function

    ''' <summary>Closes with the bins read into _twsBinValues and _twaBinValues; stays open on a bad bin.</summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Both boxes are parsed before the check, so each one is validated and can be flagged in
        ' the same click.
        Dim tws() As Double = ParseBins(txtTWSBin, epErrorProvider), twa() As Double = ParseBins(txtTWABin, epErrorProvider)
        If IsNothing(tws) OrElse IsNothing(twa) Then Exit Sub
        ' The fields change only when both parses succeed, so a failed OK keeps their earlier
        ' values.
        _twsBinValues = tws
        _twaBinValues = twa
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
End Namespace
