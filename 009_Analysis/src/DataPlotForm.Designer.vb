<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataPlotForm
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

    Friend WithEvents Label1 As Label
    Friend WithEvents cboDecimals As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents numYMax As NumericUpDown
    Friend WithEvents tbcMain As TabControl
    Friend WithEvents tabNumeric As TabPage
    Friend WithEvents tabString As TabPage
    Friend WithEvents pnlStats As Panel
    Friend WithEvents pnlNum As Panel
    Friend WithEvents plNum As ScottPlot.FormsPlot
    Friend WithEvents plStr As ScottPlot.FormsPlot
    Friend WithEvents lblStats As Label
End Class
