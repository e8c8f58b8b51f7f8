Namespace Sailing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VariableOptionsForm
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numStep As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents numMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents numMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtVarName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numPointsPerLine As System.Windows.Forms.NumericUpDown
    Friend WithEvents gpLines As System.Windows.Forms.GroupBox
    Friend WithEvents gpVariableType As System.Windows.Forms.GroupBox
    Friend WithEvents rdbVariableTypeDiscrete As System.Windows.Forms.RadioButton
    Friend WithEvents rdbVariableTypeContinuous As System.Windows.Forms.RadioButton
    Friend WithEvents gpPolarFileType As System.Windows.Forms.GroupBox
    Friend WithEvents rdbExpedition As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCSV As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDeckman As System.Windows.Forms.RadioButton
End Class
End Namespace
