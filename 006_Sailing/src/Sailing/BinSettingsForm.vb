Imports System.Windows.Forms
Namespace Sailing
Partial Public Class BinSettingsForm

    Public _twsBinValues As Double()
    Public _twaBinValues As Double()

    Public Sub New()
        InitializeComponent()
        ' The CheckedChanged handler is attached only below, so the check box's starting state is
        ' applied here by hand.
        cboSailsSeparator.Enabled = chkAllowCrossover.Checked
        cboSailsSeparator.SelectedIndex = cboSailsSeparator.Items.IndexOf("")
        cboBinTolerance.SelectedIndex = cboBinTolerance.Items.IndexOf("")
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
        AddHandler btnGetDefaultBins.Click, AddressOf btnGetDefaultBins_Click
        AddHandler txtTWABin.KeyPress, AddressOf txtTWABin_KeyPress
        AddHandler txtTWSBin.KeyPress, AddressOf txtTWSBin_KeyPress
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
        Select Case cboSailsSeparator.Text
            Case "," : Return ","
            Case ";" : Return ";"
            Case Else : Return cboSailsSeparator.Text
        End Select
    End Function

    Public Function GetBinTolerance() As Double
        Try
            ' The combo text holds a tolerance such as "90 %". The result is the minimum bin
            ' percentage, 100 minus it, so "90 %" gives 10.
            GetBinTolerance = 100 - CDbl(cboBinTolerance.Text.Replace(" %", ""))

            ' A tolerance of "100 %" would give 0, so it is raised to 0.1 to keep the minimum
            ' above zero.
            If GetBinTolerance = 0 Then GetBinTolerance = 0.1

        Catch ex As Exception
            ' Any text that does not parse as a number, including an empty box, falls back to 50.
            GetBinTolerance = 50
        End Try
    End Function

End Class
End Namespace
