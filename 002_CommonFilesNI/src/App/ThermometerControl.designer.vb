Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Namespace App
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ThermometerControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents thTrackColourScheme As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblLabel As System.Windows.Forms.Label
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuEditColourScheme As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyToClipboard As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
