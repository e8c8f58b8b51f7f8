<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CalcEditorForm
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

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnOk As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents cboCalc_Decimals As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtCalc_Name As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cboCalc_Type As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtCalc_Formula As TextBox
    Friend WithEvents lblFormula As Label
    Friend WithEvents cboCalc_AddVariable As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents btnCalc_AddVariable As Button
    Friend WithEvents Label11 As Label
    Friend WithEvents cboCalc_AddFormula As ComboBox
    Friend WithEvents btnCalc_AddFormula As Button
    Friend WithEvents btnTestFormula As Button
    Friend WithEvents btnCheckFormula As Button
    Friend WithEvents imlFormulaCheck As ImageList
    Friend WithEvents epErrorProvider As ErrorProvider
    Friend WithEvents btnExplaniFormula As Button
End Class
