Partial Class frmStartup
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnBrowseConfigFile As System.Windows.Forms.Button
    Friend WithEvents mnuLoadSailListFromEventFile As ToolStripMenuItem
    Friend WithEvents btnManageSails As Button
    Friend WithEvents lblEvFolder As Label
    Friend WithEvents txtEventFileDir As TextBox
    Friend WithEvents btnBrowseEventDir As Button
    Friend WithEvents fbdFolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents mnuOpenEventFileFolder As ToolStripMenuItem
    Friend WithEvents mnuLoadDailyCommentsFromEventFile As ToolStripMenuItem
End Class
