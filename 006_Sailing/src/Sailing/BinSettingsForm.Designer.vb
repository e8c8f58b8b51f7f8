Namespace Sailing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BinSettingsForm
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
    Friend WithEvents chkTWAAsc As System.Windows.Forms.CheckBox
    Friend WithEvents chkFirstRowTWA As System.Windows.Forms.CheckBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents btnGetDefaultBins As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtTWABin As System.Windows.Forms.TextBox
    Friend WithEvents txtTWSBin As System.Windows.Forms.TextBox
	Friend WithEvents gpFormat As System.Windows.Forms.GroupBox
	Friend WithEvents rdbExpedition As System.Windows.Forms.RadioButton
	Friend WithEvents rdbCustom As System.Windows.Forms.RadioButton
    Friend WithEvents chkAllowCrossover As System.Windows.Forms.CheckBox
    Friend WithEvents gpOptions As System.Windows.Forms.GroupBox
	Friend WithEvents gpFileType As System.Windows.Forms.GroupBox
	Friend WithEvents rdbFieldSeparator_comma As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFieldSeparator_tab As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFieldSeparator_semicol As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSailsSeparator As System.Windows.Forms.ComboBox
    Friend WithEvents gpWindBins As System.Windows.Forms.GroupBox
    Friend WithEvents txtTWSBin_Default As System.Windows.Forms.TextBox
    Friend WithEvents txtTWABin_Default As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveDefaultBins As System.Windows.Forms.Button
    Friend WithEvents btnAutoGenerateBins As System.Windows.Forms.Button
    Friend WithEvents btnMinBinPctgHelp As System.Windows.Forms.Button
    Friend WithEvents cboBinTolerance As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkOpenFile As System.Windows.Forms.CheckBox
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
End Class
End Namespace
