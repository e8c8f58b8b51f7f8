<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VesselInputForm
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLOAunits As System.Windows.Forms.Label
    Friend WithEvents numLOA As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLWL As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblLWLunits As System.Windows.Forms.Label
    Friend WithEvents chkLWL As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numDSP As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDSPunits As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numSA_mn As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSA_jib As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblSAunits_mn As System.Windows.Forms.Label
    Friend WithEvents lblSAunits_jib As System.Windows.Forms.Label
    Friend WithEvents chkSpin As System.Windows.Forms.CheckBox
    Friend WithEvents lblSAunits_spin As System.Windows.Forms.Label
    Friend WithEvents numSA_spin As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSAunits_asym As System.Windows.Forms.Label
    Friend WithEvents numSA_asym As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAsym As System.Windows.Forms.CheckBox
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
End Class
