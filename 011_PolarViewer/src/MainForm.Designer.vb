<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents XAxis7 As NationalInstruments.UI.XAxis
    Friend WithEvents mnuCenterOnCursor As System.Windows.Forms.MenuItem
    Friend WithEvents YAxis7 As NationalInstruments.UI.YAxis
    Friend WithEvents mnuSetScalePolar As System.Windows.Forms.MenuItem
    Friend WithEvents ctxMenuBSP As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSetScale As System.Windows.Forms.MenuItem
    Friend WithEvents mnuResetScale As System.Windows.Forms.MenuItem
    Friend WithEvents ctxMenuPolar As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuResetScalePolar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCenterOnCursorPol As System.Windows.Forms.MenuItem
    Friend WithEvents YAxis8 As NationalInstruments.UI.YAxis
    Friend WithEvents XAxis8 As NationalInstruments.UI.XAxis
    Friend WithEvents lblNumbers As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tscToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents sdmSandDockManager As TD.SandDock.SandDockManager
    Friend WithEvents DockContainer1 As TD.SandDock.DockContainer
    Friend WithEvents dckInfo As TD.SandDock.DockableWindow
    Friend WithEvents mnuView As ToolStripMenuItem
    Friend WithEvents mnuView_Info As ToolStripMenuItem
    Friend WithEvents mnuFile_Import As ToolStripMenuItem
    Friend WithEvents dckPersistent As TD.SandDock.DockableWindow
    Friend WithEvents DocumentContainer1 As TD.SandDock.DocumentContainer
    Friend WithEvents tabPolar As TD.SandDock.TabbedDocument
    Friend WithEvents mnuEdit As ToolStripMenuItem
    Friend WithEvents mnuUndo As ToolStripMenuItem
    Friend WithEvents mnuRedo As ToolStripMenuItem
    Friend WithEvents mnuFile_New As ToolStripMenuItem
    Friend WithEvents mnuFile_Close As ToolStripMenuItem
    Friend WithEvents mnuFile_Quit As ToolStripMenuItem
    Friend WithEvents mnuView_Tools As ToolStripMenuItem
    Friend WithEvents mnuView_Options As ToolStripMenuItem
    Friend WithEvents mnuFileSave As ToolStripMenuItem
    Friend WithEvents sepRecent As ToolStripSeparator
    Friend WithEvents mnuFile_Recent As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuFileExport As ToolStripMenuItem
    Friend WithEvents mnuFileExportAs_DfW As ToolStripMenuItem
    Friend WithEvents mnuFileExportAs_Exp As ToolStripMenuItem
    Friend WithEvents mnuFileExportAs_Adrena As ToolStripMenuItem
    Friend WithEvents mnuFileExportAs_csv As ToolStripMenuItem
    Friend WithEvents sfdSaveFile As SaveFileDialog
    Friend WithEvents mnuFile_ImportDfw As ToolStripMenuItem
    Friend WithEvents mnuFile_ImportExp As ToolStripMenuItem
    Friend WithEvents mnuFile_ImportAdrena As ToolStripMenuItem
    Friend WithEvents mnuFile_ImportCsv As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ofdOpenFile As OpenFileDialog
    Friend WithEvents txtLastPolarDir As TextBox
    Friend WithEvents txtTrendLineFolder As TextBox
    Friend WithEvents mnuView_TargetLines As ToolStripMenuItem
    Friend WithEvents tmrLicenseCheck As Timer
    Friend WithEvents mnuHelp As ToolStripMenuItem
    Friend WithEvents mnuHelp_EnterNewLicense As ToolStripMenuItem
    Friend WithEvents mnuCheckForUpdates As ToolStripMenuItem
    Friend WithEvents mnuHelp_WhatsNew As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents mnuAbout As ToolStripMenuItem
    Friend WithEvents mnuHelp_ViewErrorLog As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents mnuHelp_ViewHelp As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents mnuOptions_AutoCheckUpdates As ToolStripMenuItem
    Friend WithEvents chkAutoCheckUpdates As CheckBox
    Friend WithEvents pnlCheckNewVersion As Panel
    Friend WithEvents lnkNewVersionURL As LinkLabel
    Friend WithEvents lblCheckNewVersionText As Label
    Friend WithEvents btnCheckNewVersion_Ok As Button
    Friend WithEvents mnuTools As ToolStripMenuItem
    Friend WithEvents mnuTools_OverlayPolar As ToolStripMenuItem
    Friend WithEvents mnuTools_ClearOverlaidPolar As ToolStripMenuItem
    Friend WithEvents mnuTools_OverlayPolar_DfW As ToolStripMenuItem
    Friend WithEvents mnuTools_OverlayPolar_Exp As ToolStripMenuItem
    Friend WithEvents mnuTools_OverlayPolar_Adr As ToolStripMenuItem
    Friend WithEvents mnuTools_MastHeight As ToolStripMenuItem
    Friend WithEvents mnuTools_OverlayPolar_iPolar As ToolStripMenuItem
    Friend WithEvents mnuFileSaveAs As ToolStripMenuItem
    Friend WithEvents mnuFile_Open As ToolStripMenuItem
    Friend WithEvents mnuTools_OverlayPolar_PolarManager As ToolStripMenuItem
    Friend WithEvents lnkWhatsNewURL As LinkLabel
    Friend WithEvents Label9 As Label
    Friend WithEvents mnuDEBUG As ToolStripMenuItem
    Friend WithEvents mnuDEBUG_test As ToolStripMenuItem
    Friend WithEvents mnuView_BspGraph As ToolStripMenuItem
    Friend WithEvents mnuView_VmgGraph As ToolStripMenuItem
    Friend WithEvents txtOpenedGraphs As TextBox
    Friend WithEvents mnuView_SecPreMile As ToolStripMenuItem
    Friend WithEvents mnuTools_OpenOverlayPolar As ToolStripMenuItem
    Friend WithEvents mnuFile_OpenOverlayPolar_plm As ToolStripMenuItem
    Friend WithEvents mnuFile_OpenOverlayPolar_dfw As ToolStripMenuItem
    Friend WithEvents mnuFile_OpenOverlayPolar_exp As ToolStripMenuItem
    Friend WithEvents mnuFile_OpenOverlayPolar_adr As ToolStripMenuItem
    Friend WithEvents mnuView_OverlaidPolarsLegend As ToolStripMenuItem
    Friend WithEvents mnuFile_Advanced As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ProgramUpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tmrBringToFront As Timer
    Friend WithEvents mnuFile_ImportORC As ToolStripMenuItem
    Friend WithEvents mnuFile_ImportVPP As ToolStripMenuItem
End Class
