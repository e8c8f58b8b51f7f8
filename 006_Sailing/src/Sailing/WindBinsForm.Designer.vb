Namespace Sailing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindBinsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents chkTWSAsc As System.Windows.Forms.CheckBox
    Friend WithEvents chkFirstRowTWA As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTWABin As System.Windows.Forms.TextBox
    Friend WithEvents txtTWSBin As System.Windows.Forms.TextBox
    Friend WithEvents gpFormat As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllowCrossover As System.Windows.Forms.CheckBox
    Friend WithEvents gpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSailsSeparator As System.Windows.Forms.ComboBox
    Friend WithEvents gpWindBins As System.Windows.Forms.GroupBox
    Friend WithEvents chkDisplayLegend As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveDefaultBins As System.Windows.Forms.Button
    Friend WithEvents txtTWABin_Default As System.Windows.Forms.TextBox
    Friend WithEvents txtTWSBin_Default As System.Windows.Forms.TextBox
    Friend WithEvents btnGetDefaultBins As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkAddNoteToTargetCells As System.Windows.Forms.CheckBox
    Friend WithEvents gpDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents rdbDisplayNameOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDisplayColourOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDisplayNameAndColour As System.Windows.Forms.RadioButton
    Friend WithEvents chkTWAAsc As System.Windows.Forms.CheckBox
    Friend WithEvents btnAutoGenerateBins As System.Windows.Forms.Button
    Friend WithEvents gpCrossover As System.Windows.Forms.GroupBox
    Friend WithEvents cboBinTolerance As System.Windows.Forms.ComboBox
    Friend WithEvents btnMinBinPctgHelp As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents epErrorProvider As ErrorProvider
End Class
End Namespace
