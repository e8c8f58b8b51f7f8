Namespace Sailing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColumnMappingForm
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

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents btnBrowseDataFile As Button
    Friend WithEvents lblDataFile As System.Windows.Forms.Label
    Friend WithEvents txtDataFilePath As System.Windows.Forms.TextBox
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents gpVarMapping As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numTWScol As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPerfCol As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSailNameCol As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTWAcol As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkHasSailCombo As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnFileExtract As System.Windows.Forms.Button
End Class
End Namespace
