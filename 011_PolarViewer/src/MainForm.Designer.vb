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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.XAxis7 = New NationalInstruments.UI.XAxis()
        Me.YAxis7 = New NationalInstruments.UI.YAxis()
        Me.XAxis8 = New NationalInstruments.UI.XAxis()
        Me.YAxis8 = New NationalInstruments.UI.YAxis()
        Me.ctxMenuBSP = New System.Windows.Forms.ContextMenu()
        Me.mnuSetScale = New System.Windows.Forms.MenuItem()
        Me.mnuResetScale = New System.Windows.Forms.MenuItem()
        Me.mnuCenterOnCursor = New System.Windows.Forms.MenuItem()
        Me.ctxMenuPolar = New System.Windows.Forms.ContextMenu()
        Me.mnuSetScalePolar = New System.Windows.Forms.MenuItem()
        Me.mnuResetScalePolar = New System.Windows.Forms.MenuItem()
        Me.mnuCenterOnCursorPol = New System.Windows.Forms.MenuItem()
        Me.tscToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.ssStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.lblNumbers = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_New = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Import = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_ImportDfw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_ImportExp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_ImportAdrena = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_ImportCsv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_ImportORC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_ImportVPP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExportAs_DfW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExportAs_Exp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExportAs_Adrena = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExportAs_csv = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Close = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepRecent = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Recent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Advanced = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Quit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_Info = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_Tools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_Options = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_TargetLines = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_BspGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_VmgGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_SecPreMile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_OverlaidPolarsLegend = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools_OverlayPolar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools_OverlayPolar_DfW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools_OverlayPolar_Exp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools_OverlayPolar_Adr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools_OverlayPolar_iPolar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools_OverlayPolar_PolarManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools_OpenOverlayPolar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_OpenOverlayPolar_plm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_OpenOverlayPolar_dfw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_OpenOverlayPolar_exp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_OpenOverlayPolar_adr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools_ClearOverlaidPolar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools_MastHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_ViewHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_WhatsNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions_AutoCheckUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelp_EnterNewLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp_ViewErrorLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDEBUG = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDEBUG_test = New System.Windows.Forms.ToolStripMenuItem()
        Me.sdmSandDockManager = New TD.SandDock.SandDockManager()
        Me.DocumentContainer1 = New TD.SandDock.DocumentContainer()
        Me.tabPolar = New TD.SandDock.TabbedDocument()
        Me.DockContainer1 = New TD.SandDock.DockContainer()
        Me.dckInfo = New TD.SandDock.DockableWindow()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.dckPersistent = New TD.SandDock.DockableWindow()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtLastPolarDir = New System.Windows.Forms.TextBox()
        Me.txtTrendLineFolder = New System.Windows.Forms.TextBox()
        Me.txtOpenedGraphs = New System.Windows.Forms.TextBox()
        Me.chkAutoCheckUpdates = New System.Windows.Forms.CheckBox()
        Me.pnlCheckNewVersion = New System.Windows.Forms.Panel()
        Me.lblCheckNewVersionText = New System.Windows.Forms.Label()
        Me.lnkNewVersionURL = New System.Windows.Forms.LinkLabel()
        Me.lnkWhatsNewURL = New System.Windows.Forms.LinkLabel()
        Me.btnCheckNewVersion_Ok = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.tmrLicenseCheck = New System.Windows.Forms.Timer(Me.components)
        Me.tmrBringToFront = New System.Windows.Forms.Timer(Me.components)
        Me.tscToolStripContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctxMenuBSP
        '
        Me.ctxMenuBSP.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSetScale, Me.mnuResetScale, Me.mnuCenterOnCursor})
        Me.mnuSetScale.Index = 0
        Me.mnuSetScale.Text = "Set scale..."
        Me.mnuResetScale.Index = 1
        Me.mnuResetScale.Text = "Reset scale"
        Me.mnuCenterOnCursor.Index = 2
        Me.mnuCenterOnCursor.Text = "Center on cursor"
        '
        'ctxMenuPolar
        '
        Me.ctxMenuPolar.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSetScalePolar, Me.mnuResetScalePolar, Me.mnuCenterOnCursorPol})
        Me.mnuSetScalePolar.Index = 0
        Me.mnuSetScalePolar.Text = "Set scale..."
        Me.mnuResetScalePolar.Index = 1
        Me.mnuResetScalePolar.Text = "Reset scale"
        Me.mnuCenterOnCursorPol.Index = 2
        Me.mnuCenterOnCursorPol.Text = "Center on cursor"
        '
        'mnuMain
        '
        Me.mnuMain.Dock = System.Windows.Forms.DockStyle.None
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuTools, Me.mnuHelp, Me.mnuDEBUG})
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Text = "mnuMain"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_New, Me.mnuFile_Open, Me.mnuFile_Import, Me.ToolStripSeparator1, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileExport, Me.ToolStripSeparator2, Me.mnuFile_Close, Me.sepRecent, Me.mnuFile_Recent, Me.mnuFile_Advanced, Me.ToolStripSeparator6, Me.mnuFile_Quit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        Me.mnuFile_New.Name = "mnuFile_New"
        Me.mnuFile_New.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFile_New.Text = "&New"
        Me.mnuFile_Open.Name = "mnuFile_Open"
        Me.mnuFile_Open.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFile_Open.Text = "&Open..."
        Me.mnuFile_Import.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_ImportDfw, Me.mnuFile_ImportExp, Me.mnuFile_ImportAdrena, Me.mnuFile_ImportCsv, Me.mnuFile_ImportORC, Me.mnuFile_ImportVPP})
        Me.mnuFile_Import.Name = "mnuFile_Import"
        Me.mnuFile_Import.Text = "&Import"
        Me.mnuFile_ImportDfw.Name = "mnuFile_ImportDfw"
        Me.mnuFile_ImportDfw.Text = "Deckman polar..."
        Me.mnuFile_ImportExp.Name = "mnuFile_ImportExp"
        Me.mnuFile_ImportExp.Text = "Expedition polar..."
        Me.mnuFile_ImportAdrena.Name = "mnuFile_ImportAdrena"
        Me.mnuFile_ImportAdrena.Text = "Adrena polar..."
        Me.mnuFile_ImportCsv.Name = "mnuFile_ImportCsv"
        Me.mnuFile_ImportCsv.Text = "CSV polar..."
        Me.mnuFile_ImportORC.Name = "mnuFile_ImportORC"
        Me.mnuFile_ImportORC.Text = "ORC polar..."
        Me.mnuFile_ImportVPP.Name = "mnuFile_ImportVPP"
        Me.mnuFile_ImportVPP.Text = "VPP polar..."
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Text = "&Save"
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Text = "Save &As..."
        Me.mnuFileExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileExportAs_DfW, Me.mnuFileExportAs_Exp, Me.mnuFileExportAs_Adrena, Me.mnuFileExportAs_csv})
        Me.mnuFileExport.Name = "mnuFileExport"
        Me.mnuFileExport.Text = "&Export"
        Me.mnuFileExportAs_DfW.Name = "mnuFileExportAs_DfW"
        Me.mnuFileExportAs_DfW.Text = "Deckman polar..."
        Me.mnuFileExportAs_Exp.Name = "mnuFileExportAs_Exp"
        Me.mnuFileExportAs_Exp.Text = "Expedition polar..."
        Me.mnuFileExportAs_Adrena.Name = "mnuFileExportAs_Adrena"
        Me.mnuFileExportAs_Adrena.Text = "Adrena polar..."
        Me.mnuFileExportAs_csv.Name = "mnuFileExportAs_csv"
        Me.mnuFileExportAs_csv.Text = "CSV polar..."
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.mnuFile_Close.Name = "mnuFile_Close"
        Me.mnuFile_Close.Text = "&Close"
        Me.sepRecent.Name = "sepRecent"
        Me.sepRecent.Visible = False
        Me.mnuFile_Recent.Name = "mnuFile_Recent"
        Me.mnuFile_Recent.Text = "Recent"
        Me.mnuFile_Recent.Visible = False
        Me.mnuFile_Advanced.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgramUpdateToolStripMenuItem})
        Me.mnuFile_Advanced.Name = "mnuFile_Advanced"
        Me.mnuFile_Advanced.Text = "Advanced"
        Me.mnuFile_Advanced.Visible = False
        Me.ProgramUpdateToolStripMenuItem.Name = "ProgramUpdateToolStripMenuItem"
        Me.ProgramUpdateToolStripMenuItem.Text = "Program update"
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.mnuFile_Quit.Name = "mnuFile_Quit"
        Me.mnuFile_Quit.Text = "&Quit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndo, Me.mnuRedo})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Text = "&Edit"
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndo.Text = "&Undo"
        Me.mnuRedo.Name = "mnuRedo"
        Me.mnuRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuRedo.Text = "&Redo"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView_Info, Me.mnuView_Tools, Me.mnuView_Options, Me.mnuView_TargetLines, Me.mnuView_BspGraph, Me.mnuView_VmgGraph, Me.mnuView_SecPreMile, Me.mnuView_OverlaidPolarsLegend})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Text = "&View"
        Me.mnuView_Info.Name = "mnuView_Info"
        Me.mnuView_Info.Text = "Info"
        Me.mnuView_Tools.Name = "mnuView_Tools"
        Me.mnuView_Tools.Text = "Tools"
        Me.mnuView_Options.Name = "mnuView_Options"
        Me.mnuView_Options.Text = "Options"
        Me.mnuView_TargetLines.Name = "mnuView_TargetLines"
        Me.mnuView_TargetLines.Text = "Target lines"
        Me.mnuView_BspGraph.Checked = True
        Me.mnuView_BspGraph.Name = "mnuView_BspGraph"
        Me.mnuView_BspGraph.Text = "BSP graph"
        Me.mnuView_VmgGraph.Name = "mnuView_VmgGraph"
        Me.mnuView_VmgGraph.Text = "VMG graph"
        Me.mnuView_SecPreMile.Name = "mnuView_SecPreMile"
        Me.mnuView_SecPreMile.Text = "Seconds per mile graph"
        Me.mnuView_OverlaidPolarsLegend.Checked = True
        Me.mnuView_OverlaidPolarsLegend.Name = "mnuView_OverlaidPolarsLegend"
        Me.mnuView_OverlaidPolarsLegend.Text = "Overlaid polars legend"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTools_OverlayPolar, Me.mnuTools_OpenOverlayPolar, Me.mnuTools_ClearOverlaidPolar, Me.mnuTools_MastHeight})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        Me.mnuTools_OverlayPolar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTools_OverlayPolar_DfW, Me.mnuTools_OverlayPolar_Exp, Me.mnuTools_OverlayPolar_Adr, Me.mnuTools_OverlayPolar_iPolar, Me.mnuTools_OverlayPolar_PolarManager})
        Me.mnuTools_OverlayPolar.Name = "mnuTools_OverlayPolar"
        Me.mnuTools_OverlayPolar.Text = "Overlay polar"
        Me.mnuTools_OverlayPolar_DfW.Name = "mnuTools_OverlayPolar_DfW"
        Me.mnuTools_OverlayPolar_DfW.Text = "Deckman polar..."
        Me.mnuTools_OverlayPolar_Exp.Name = "mnuTools_OverlayPolar_Exp"
        Me.mnuTools_OverlayPolar_Exp.Text = "Expedition polar..."
        Me.mnuTools_OverlayPolar_Adr.Name = "mnuTools_OverlayPolar_Adr"
        Me.mnuTools_OverlayPolar_Adr.Text = "Adrena polar..."
        Me.mnuTools_OverlayPolar_iPolar.Name = "mnuTools_OverlayPolar_iPolar"
        Me.mnuTools_OverlayPolar_iPolar.Text = "iPolar polar..."
        Me.mnuTools_OverlayPolar_PolarManager.Name = "mnuTools_OverlayPolar_PolarManager"
        Me.mnuTools_OverlayPolar_PolarManager.Text = "Polar Manager polar..."
        Me.mnuTools_OpenOverlayPolar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_OpenOverlayPolar_plm, Me.mnuFile_OpenOverlayPolar_dfw, Me.mnuFile_OpenOverlayPolar_exp, Me.mnuFile_OpenOverlayPolar_adr})
        Me.mnuTools_OpenOverlayPolar.Name = "mnuTools_OpenOverlayPolar"
        Me.mnuTools_OpenOverlayPolar.Text = "Open overlay polar"
        Me.mnuFile_OpenOverlayPolar_plm.Name = "mnuFile_OpenOverlayPolar_plm"
        Me.mnuFile_OpenOverlayPolar_plm.Text = "Polar Manager file..."
        Me.mnuFile_OpenOverlayPolar_dfw.Name = "mnuFile_OpenOverlayPolar_dfw"
        Me.mnuFile_OpenOverlayPolar_dfw.Text = "Deckman file..."
        Me.mnuFile_OpenOverlayPolar_exp.Name = "mnuFile_OpenOverlayPolar_exp"
        Me.mnuFile_OpenOverlayPolar_exp.Text = "Expedition file..."
        Me.mnuFile_OpenOverlayPolar_adr.Name = "mnuFile_OpenOverlayPolar_adr"
        Me.mnuFile_OpenOverlayPolar_adr.Text = "Adrena file..."
        Me.mnuTools_ClearOverlaidPolar.Enabled = False
        Me.mnuTools_ClearOverlaidPolar.Name = "mnuTools_ClearOverlaidPolar"
        Me.mnuTools_ClearOverlaidPolar.Text = "Clear overlaid polar"
        Me.mnuTools_MastHeight.Name = "mnuTools_MastHeight"
        Me.mnuTools_MastHeight.Text = "Mast height..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp_ViewHelp, Me.mnuHelp_WhatsNew, Me.ToolStripSeparator3, Me.mnuCheckForUpdates, Me.mnuOptions_AutoCheckUpdates, Me.ToolStripSeparator4, Me.mnuHelp_EnterNewLicense, Me.mnuHelp_ViewErrorLog, Me.ToolStripSeparator5, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        Me.mnuHelp_ViewHelp.Name = "mnuHelp_ViewHelp"
        Me.mnuHelp_ViewHelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelp_ViewHelp.Text = "View help"
        Me.mnuHelp_WhatsNew.Name = "mnuHelp_WhatsNew"
        Me.mnuHelp_WhatsNew.Text = "What's new"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.mnuCheckForUpdates.Name = "mnuCheckForUpdates"
        Me.mnuCheckForUpdates.Text = "Check for updates"
        Me.mnuOptions_AutoCheckUpdates.Name = "mnuOptions_AutoCheckUpdates"
        Me.mnuOptions_AutoCheckUpdates.Text = "Check for updates at start"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.mnuHelp_EnterNewLicense.Name = "mnuHelp_EnterNewLicense"
        Me.mnuHelp_EnterNewLicense.Text = "Enter new license..."
        Me.mnuHelp_ViewErrorLog.Name = "mnuHelp_ViewErrorLog"
        Me.mnuHelp_ViewErrorLog.Text = "View error log"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "&About..."
        '
        'mnuDEBUG
        '
        Me.mnuDEBUG.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDEBUG_test})
        Me.mnuDEBUG.Name = "mnuDEBUG"
        Me.mnuDEBUG.Text = "DEBUG"
        Me.mnuDEBUG.Visible = False
        Me.mnuDEBUG_test.Name = "mnuDEBUG_test"
        Me.mnuDEBUG_test.Text = "test"
        '
        'ssStatusStrip
        '
        Me.ssStatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.ssStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNumbers})
        Me.ssStatusStrip.Name = "ssStatusStrip"
        Me.lblNumbers.Name = "lblNumbers"
        Me.lblNumbers.Text = ""
        '
        'DocumentContainer1
        '
        Me.DocumentContainer1.Controls.Add(Me.tabPolar)
        Me.DocumentContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocumentContainer1.Manager = Me.sdmSandDockManager
        Me.DocumentContainer1.Name = "DocumentContainer1"
        '
        'tabPolar
        '
        Me.tabPolar.Manager = Me.sdmSandDockManager
        Me.tabPolar.Name = "tabPolar"
        Me.tabPolar.Text = "Polar"
        '
        'DockContainer1
        '
        Me.DockContainer1.Controls.Add(Me.dckInfo)
        Me.DockContainer1.Controls.Add(Me.dckPersistent)
        Me.DockContainer1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockContainer1.Manager = Me.sdmSandDockManager
        Me.DockContainer1.Name = "DockContainer1"
        Me.DockContainer1.Size = New System.Drawing.Size(1000, 130)
        '
        'dckInfo
        '
        Me.dckInfo.Controls.Add(Me.txtMessage)
        Me.dckInfo.Manager = Me.sdmSandDockManager
        Me.dckInfo.Name = "dckInfo"
        Me.dckInfo.Text = "Info"
        '
        'txtMessage
        '
        Me.txtMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ReadOnly = True
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ttToolTip.SetToolTip(Me.txtMessage, "Double-click to clear the messages")
        '
        'dckPersistent
        '
        Me.dckPersistent.Controls.Add(Me.Label9)
        Me.dckPersistent.Controls.Add(Me.txtLastPolarDir)
        Me.dckPersistent.Controls.Add(Me.txtTrendLineFolder)
        Me.dckPersistent.Controls.Add(Me.txtOpenedGraphs)
        Me.dckPersistent.Manager = Me.sdmSandDockManager
        Me.dckPersistent.Name = "dckPersistent"
        Me.dckPersistent.Text = "Options"
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Polar folder"
        Me.txtLastPolarDir.Location = New System.Drawing.Point(90, 6)
        Me.txtLastPolarDir.Name = "txtLastPolarDir"
        Me.txtLastPolarDir.Size = New System.Drawing.Size(400, 20)
        Me.txtTrendLineFolder.Location = New System.Drawing.Point(90, 32)
        Me.txtTrendLineFolder.Name = "txtTrendLineFolder"
        Me.txtTrendLineFolder.Size = New System.Drawing.Size(400, 20)
        Me.txtTrendLineFolder.Visible = False
        Me.txtOpenedGraphs.Location = New System.Drawing.Point(90, 58)
        Me.txtOpenedGraphs.Name = "txtOpenedGraphs"
        Me.txtOpenedGraphs.Size = New System.Drawing.Size(400, 20)
        Me.txtOpenedGraphs.Visible = False
        '
        'pnlCheckNewVersion
        '
        Me.pnlCheckNewVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCheckNewVersion.Controls.Add(Me.lblCheckNewVersionText)
        Me.pnlCheckNewVersion.Controls.Add(Me.lnkNewVersionURL)
        Me.pnlCheckNewVersion.Controls.Add(Me.lnkWhatsNewURL)
        Me.pnlCheckNewVersion.Controls.Add(Me.chkAutoCheckUpdates)
        Me.pnlCheckNewVersion.Controls.Add(Me.btnCheckNewVersion_Ok)
        Me.pnlCheckNewVersion.Location = New System.Drawing.Point(300, 150)
        Me.pnlCheckNewVersion.Name = "pnlCheckNewVersion"
        Me.pnlCheckNewVersion.Size = New System.Drawing.Size(420, 150)
        Me.pnlCheckNewVersion.Visible = False
        Me.lblCheckNewVersionText.Location = New System.Drawing.Point(10, 10)
        Me.lblCheckNewVersionText.Name = "lblCheckNewVersionText"
        Me.lblCheckNewVersionText.Size = New System.Drawing.Size(400, 40)
        Me.lnkNewVersionURL.AutoSize = True
        Me.lnkNewVersionURL.Location = New System.Drawing.Point(10, 55)
        Me.lnkNewVersionURL.Name = "lnkNewVersionURL"
        Me.lnkWhatsNewURL.AutoSize = True
        Me.lnkWhatsNewURL.Location = New System.Drawing.Point(10, 75)
        Me.lnkWhatsNewURL.Name = "lnkWhatsNewURL"
        Me.chkAutoCheckUpdates.AutoSize = True
        Me.chkAutoCheckUpdates.Location = New System.Drawing.Point(10, 115)
        Me.chkAutoCheckUpdates.Name = "chkAutoCheckUpdates"
        Me.chkAutoCheckUpdates.Text = "Check for updates at start"
        Me.btnCheckNewVersion_Ok.Location = New System.Drawing.Point(330, 110)
        Me.btnCheckNewVersion_Ok.Name = "btnCheckNewVersion_Ok"
        Me.btnCheckNewVersion_Ok.Size = New System.Drawing.Size(75, 25)
        Me.btnCheckNewVersion_Ok.Text = "OK"
        '
        'tscToolStripContainer
        '
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.pnlCheckNewVersion)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.DocumentContainer1)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.DockContainer1)
        Me.tscToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tscToolStripContainer.Name = "tscToolStripContainer"
        Me.tscToolStripContainer.TopToolStripPanel.Controls.Add(Me.mnuMain)
        Me.tscToolStripContainer.BottomToolStripPanel.Controls.Add(Me.ssStatusStrip)
        '
        'dialogs and timers
        '
        Me.ofdOpenFile.Filter = "Polar files (*.pol;*.txt;*.csv)|*.pol;*.txt;*.csv|All files (*.*)|*.*"
        Me.sfdSaveFile.Filter = "Polar files (*.pol;*.txt;*.csv)|*.pol;*.txt;*.csv|All files (*.*)|*.*"
        Me.tmrLicenseCheck.Enabled = True
        Me.tmrLicenseCheck.Interval = 1000
        Me.tmrBringToFront.Enabled = True
        Me.tmrBringToFront.Interval = 500
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 760)
        Me.Controls.Add(Me.tscToolStripContainer)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Polar Viewer"
        Me.tscToolStripContainer.ResumeLayout(False)
        Me.tscToolStripContainer.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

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
