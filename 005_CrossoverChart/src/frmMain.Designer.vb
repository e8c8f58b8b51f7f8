Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents stsStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblTWS As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblTWA As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblBSP As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblAWS As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblAWA As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExportExcel As System.Windows.Forms.MenuItem
    Friend WithEvents tsPGB As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents mnuHelp_EnterNewLicense As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCheckForUpdates As System.Windows.Forms.MenuItem
    Friend WithEvents lblSelPolar As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuAddNewElement As System.Windows.Forms.MenuItem
End Class
