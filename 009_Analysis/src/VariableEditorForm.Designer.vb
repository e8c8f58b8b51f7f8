<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VariableEditorForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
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
    Friend WithEvents txtName As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cboVariable As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents epErrorProvider As ErrorProvider
    Friend WithEvents Label1 As Label
    Friend WithEvents txtDefaultValue As TextBox
    Friend WithEvents lblMapping As Label
    Friend WithEvents igMap As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents txtComments As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents btnAddRow As Button
    Friend WithEvents btnCleanUp As Button
End Class
