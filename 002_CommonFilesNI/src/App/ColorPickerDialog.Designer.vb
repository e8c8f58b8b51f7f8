Namespace App
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorPickerDialog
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

    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents th2Colour_i As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th3Colour_i As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th4Colour_i As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th5Colour_i As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th5Colour_d As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th4Colour_d As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th3Colour_d As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th2Colour_d As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents Label1 As Label
    Friend WithEvents numMin As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents numMax As NumericUpDown
    Friend WithEvents epErrorProvider As ErrorProvider
    Friend WithEvents btnOk As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents btnCol0 As System.Windows.Forms.Button
    Friend WithEvents btnCol4 As System.Windows.Forms.Button
    Friend WithEvents btnCol3 As System.Windows.Forms.Button
    Friend WithEvents btnCol2 As System.Windows.Forms.Button
    Friend WithEvents btnCol1 As System.Windows.Forms.Button
    Friend WithEvents btnNothing As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents btnReset As Button
End Class
End Namespace
