<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    Friend WithEvents tscStartupToolstripContainer As ToolStripContainer
    Friend WithEvents mnsMainMenuStrip As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuEnterNewLicense As ToolStripMenuItem
    Friend WithEvents mnuCheckForUpdates As ToolStripMenuItem
    Friend WithEvents mnuAbout As ToolStripMenuItem
    Friend WithEvents tlpTableLayoutPanel As TableLayoutPanel
    Friend WithEvents btnLogCleaner As Button
    Friend WithEvents ttToolTip As ToolTip
    Friend WithEvents btnLogConcat As Button
    Friend WithEvents btnLogMerger As Button
    Friend WithEvents btnLogSplitter As Button
    Friend WithEvents tmrLicenseCheck As Timer
    Friend WithEvents btnAdrenaLogCleaner As Button
    Friend WithEvents btnGpxToLog As Button
    Friend WithEvents btnKmlToLog As Button
    Friend WithEvents btnNmeaToLog As Button
    Friend WithEvents btnSailmonCleaner As Button
    Friend WithEvents btnLogExtract As Button
    Friend WithEvents btnExpeditionLogCleaner As Button
End Class
