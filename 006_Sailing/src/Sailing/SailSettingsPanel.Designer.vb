Namespace Sailing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SailSettingsPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents numPointSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSail1 As System.Windows.Forms.ComboBox
    Friend WithEvents numPerfMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSail2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents numPerfMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents trbMinMax As RangeTrackBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSail3 As System.Windows.Forms.ComboBox
    Friend WithEvents btnColour1 As System.Windows.Forms.Button
    Friend WithEvents btnColour3 As System.Windows.Forms.Button
    Friend WithEvents btnColour2 As System.Windows.Forms.Button
    Friend WithEvents dlgColorDialog As System.Windows.Forms.ColorDialog
End Class
End Namespace
