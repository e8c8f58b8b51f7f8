Namespace Sailing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumericInputForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents NumericEdit1 As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents NumericEdit2 As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents NumericEdit3 As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents NumericEdit4 As NationalInstruments.UI.WindowsForms.NumericEdit
End Class
End Namespace
