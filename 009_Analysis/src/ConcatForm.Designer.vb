<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ConcatForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox

    Friend WithEvents btnConcat_MoveUp As System.Windows.Forms.Button
    Friend WithEvents btnConcat_MoveDown As System.Windows.Forms.Button
    Friend WithEvents lsvConcat As System.Windows.Forms.ListView
    Friend WithEvents txtConcat_Files As System.Windows.Forms.TextBox
    Friend WithEvents btnConcat As System.Windows.Forms.Button
    Friend WithEvents btnConcat_ClearAll As System.Windows.Forms.Button
    Friend WithEvents btnConcat_ClearSelected As System.Windows.Forms.Button
    Friend WithEvents btnConcat_AddFiles As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuReadMe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewApplicationLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents btnStopThread As System.Windows.Forms.Button
    Friend WithEvents chkConcat_LineSkip As System.Windows.Forms.CheckBox
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnM_OpenOutputFolder As System.Windows.Forms.Button
    Friend WithEvents gpOutput As System.Windows.Forms.GroupBox
    Friend WithEvents rdbBlindConcat As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSmartConcat As System.Windows.Forms.RadioButton
    Friend WithEvents gpInput As System.Windows.Forms.GroupBox
End Class
