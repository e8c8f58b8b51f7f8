Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me._components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuNew = New System.Windows.Forms.MenuItem()
        Me.mnuOpenXML = New System.Windows.Forms.MenuItem()
        Me.mnuFile_Recent = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuSaveXML = New System.Windows.Forms.MenuItem()
        Me.mnuSaveAsXML = New System.Windows.Forms.MenuItem()
        Me.mnuImport = New System.Windows.Forms.MenuItem()
        Me.mnuImportApparentCrossover = New System.Windows.Forms.MenuItem()
        Me.mnuImportColourSchemes = New System.Windows.Forms.MenuItem()
        Me.mnuImportAliasNames = New System.Windows.Forms.MenuItem()
        Me.mnuImportFromAdrena = New System.Windows.Forms.MenuItem()
        Me.mnuExport = New System.Windows.Forms.MenuItem()
        Me.mnuExportApparentCrossover = New System.Windows.Forms.MenuItem()
        Me.mnuExportAdrena = New System.Windows.Forms.MenuItem()
        Me.mnuExportExcel = New System.Windows.Forms.MenuItem()
        Me.mnuExportTextFile = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuPrinting = New System.Windows.Forms.MenuItem()
        Me.mnuPageSetup = New System.Windows.Forms.MenuItem()
        Me.mnuPrintPreview = New System.Windows.Forms.MenuItem()
        Me.mnuPrint = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuClose = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuUndo = New System.Windows.Forms.MenuItem()
        Me.mnuRedo = New System.Windows.Forms.MenuItem()
        Me.mnuView = New System.Windows.Forms.MenuItem()
        Me.mnuPanels = New System.Windows.Forms.MenuItem()
        Me.mnuViewElementsPanel = New System.Windows.Forms.MenuItem()
        Me.mnuViewLinesPanel = New System.Windows.Forms.MenuItem()
        Me.mnuViewNotesPanel = New System.Windows.Forms.MenuItem()
        Me.mnuViewInfoPanel = New System.Windows.Forms.MenuItem()
        Me.mnuViewApparentWindPanel = New System.Windows.Forms.MenuItem()
        Me.mnuViewPolarValuesPanel = New System.Windows.Forms.MenuItem()
        Me.mnuViewElementsAndLines = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuShowAllControlPoints = New System.Windows.Forms.MenuItem()
        Me.mnuHideAllControlPoints = New System.Windows.Forms.MenuItem()
        Me.mnuResetAllLabels = New System.Windows.Forms.MenuItem()
        Me.mnuViewNotes = New System.Windows.Forms.MenuItem()
        Me.mnuShowAllNotes = New System.Windows.Forms.MenuItem()
        Me.mnuHideAllNotes = New System.Windows.Forms.MenuItem()
        Me.mnuViewNotesPanel2 = New System.Windows.Forms.MenuItem()
        Me.mnuViewUserCursor = New System.Windows.Forms.MenuItem()
        Me.mnuTools = New System.Windows.Forms.MenuItem()
        Me.mnuTools_New = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.mnuAddNewElement = New System.Windows.Forms.MenuItem()
        Me.mnuAddNewElement_FromCoord = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.mnuAddNewLine = New System.Windows.Forms.MenuItem()
        Me.mnuAddNewLine_FromCoord = New System.Windows.Forms.MenuItem()
        Me.mnuAddNewGroup = New System.Windows.Forms.MenuItem()
        Me.mnuAddNewElementGroup = New System.Windows.Forms.MenuItem()
        Me.mnuAddNewLineGroup = New System.Windows.Forms.MenuItem()
        Me.mnuAddNewNote = New System.Windows.Forms.MenuItem()
        Me.mnuTools_Polar = New System.Windows.Forms.MenuItem()
        Me.mnuLoadPolar = New System.Windows.Forms.MenuItem()
        Me.mnuPolarDisplayOptions = New System.Windows.Forms.MenuItem()
        Me.mnuClearPolar = New System.Windows.Forms.MenuItem()
        Me.mnuLive = New System.Windows.Forms.MenuItem()
        Me.mnuLiveSource = New System.Windows.Forms.MenuItem()
        Me.mnuLiveView = New System.Windows.Forms.MenuItem()
        Me.mnuLiveViewCurrent = New System.Windows.Forms.MenuItem()
        Me.mnuLiveViewNextMark = New System.Windows.Forms.MenuItem()
        Me.mnuLiveViewWhatIf = New System.Windows.Forms.MenuItem()
        Me.mnuSetWhatIf = New System.Windows.Forms.MenuItem()
        Me.mnuRenraNex = New System.Windows.Forms.MenuItem()
        Me.mnuRenraNex_AutoConfigure = New System.Windows.Forms.MenuItem()
        Me.mnuRenraNex_OpenProject = New System.Windows.Forms.MenuItem()
        Me.mnuRenraNex_ProjectToExcel = New System.Windows.Forms.MenuItem()
        Me.mnuDataAnalysis = New System.Windows.Forms.MenuItem()
        Me.mnuTools_MastHeight = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.mnuTools_Options = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHelp_ViewHelp = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnuHelp_EnterNewLicense = New System.Windows.Forms.MenuItem()
        Me.mnuCheckForUpdates = New System.Windows.Forms.MenuItem()
        Me.mnuHelp_WhatsNew = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuHelp_ViewAppLog = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.tscToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.stsStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.lblTWS = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTWA = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblBSP = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVMG = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblAWS = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblAWA = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblOther = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSelPolar = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsPGB = New System.Windows.Forms.ToolStripProgressBar()
        Me.chkNS_AutoConfiguredOnce = New System.Windows.Forms.CheckBox()
        Me.txtNSRootDir = New System.Windows.Forms.TextBox()
        Me.chkGroupIcon = New System.Windows.Forms.CheckBox()
        Me.txtRecentXO = New System.Windows.Forms.TextBox()
        Me.pnlCheckNewVersion = New System.Windows.Forms.Panel()
        Me.lnkWhatsNewURL = New System.Windows.Forms.LinkLabel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lnkNewVersionURL = New System.Windows.Forms.LinkLabel()
        Me.lblCheckNewVersionText = New System.Windows.Forms.Label()
        Me.btnCheckNewVersion_Ok = New System.Windows.Forms.Button()
        Me.tmrLicenseCheck = New System.Windows.Forms.Timer(Me._components)
        Me.pdPrintTrueWind = New System.Drawing.Printing.PrintDocument()
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel()
        Me.tmrBringToFront = New System.Windows.Forms.Timer(Me._components)
        Me.tscToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.tscToolStripContainer.ContentPanel.SuspendLayout()
        Me.tscToolStripContainer.SuspendLayout()
        Me.stsStatusStrip.SuspendLayout()
        Me.pnlCheckNewVersion.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuTools, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpenXML, Me.mnuFile_Recent, Me.MenuItem2, Me.mnuSaveXML, Me.mnuSaveAsXML, Me.mnuImport, Me.mnuExport, Me.MenuItem3, Me.mnuPrinting, Me.MenuItem6, Me.mnuClose, Me.MenuItem4, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuNew.Text = "New"
        '
        'mnuOpenXML
        '
        Me.mnuOpenXML.Index = 1
        Me.mnuOpenXML.Text = "Open XML Project..."
        '
        'mnuFile_Recent
        '
        Me.mnuFile_Recent.Index = 2
        Me.mnuFile_Recent.Text = "Recent XML Projects..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "-"
        '
        'mnuSaveXML
        '
        Me.mnuSaveXML.Index = 4
        Me.mnuSaveXML.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSaveXML.Text = "Save Project"
        '
        'mnuSaveAsXML
        '
        Me.mnuSaveAsXML.Index = 5
        Me.mnuSaveAsXML.Text = "Save Project As..."
        '
        'mnuImport
        '
        Me.mnuImport.Index = 6
        Me.mnuImport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImportApparentCrossover, Me.mnuImportColourSchemes, Me.mnuImportAliasNames, Me.mnuImportFromAdrena})
        Me.mnuImport.Text = "Import"
        '
        'mnuImportApparentCrossover
        '
        Me.mnuImportApparentCrossover.Index = 0
        Me.mnuImportApparentCrossover.Text = "Apparent Crossover .axo file..."
        '
        'mnuImportColourSchemes
        '
        Me.mnuImportColourSchemes.Index = 1
        Me.mnuImportColourSchemes.Text = "Colour Schemes..."
        '
        'mnuImportAliasNames
        '
        Me.mnuImportAliasNames.Index = 2
        Me.mnuImportAliasNames.Text = "Alias Names..."
        '
        'mnuImportFromAdrena
        '
        Me.mnuImportFromAdrena.Index = 3
        Me.mnuImportFromAdrena.Text = "Adrena..."
        '
        'mnuExport
        '
        Me.mnuExport.Index = 7
        Me.mnuExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExportApparentCrossover, Me.mnuExportAdrena, Me.mnuExportExcel, Me.mnuExportTextFile})
        Me.mnuExport.Text = "Export"
        '
        'mnuExportApparentCrossover
        '
        Me.mnuExportApparentCrossover.Index = 0
        Me.mnuExportApparentCrossover.Text = "Apparent Crossover .axo file..."
        '
        'mnuExportAdrena
        '
        Me.mnuExportAdrena.Index = 1
        Me.mnuExportAdrena.Text = "Adrena (.xml)..."
        '
        'mnuExportExcel
        '
        Me.mnuExportExcel.Index = 2
        Me.mnuExportExcel.Text = "Excel Spreadsheet (.csv)..."
        '
        'mnuExportTextFile
        '
        Me.mnuExportTextFile.Index = 3
        Me.mnuExportTextFile.Text = "As Text (.txt) File..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 8
        Me.MenuItem3.Text = "-"
        '
        'mnuPrinting
        '
        Me.mnuPrinting.Index = 9
        Me.mnuPrinting.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPageSetup, Me.mnuPrintPreview, Me.mnuPrint})
        Me.mnuPrinting.Text = "Printing"
        '
        'mnuPageSetup
        '
        Me.mnuPageSetup.Index = 0
        Me.mnuPageSetup.Text = "Page Set-up..."
        '
        'mnuPrintPreview
        '
        Me.mnuPrintPreview.Index = 1
        Me.mnuPrintPreview.Text = "Print Preview..."
        '
        'mnuPrint
        '
        Me.mnuPrint.Index = 2
        Me.mnuPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnuPrint.Text = "Printing"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 10
        Me.MenuItem6.Text = "-"
        '
        'mnuClose
        '
        Me.mnuClose.Index = 11
        Me.mnuClose.Shortcut = System.Windows.Forms.Shortcut.CtrlF4
        Me.mnuClose.Text = "Close Project..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 12
        Me.MenuItem4.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 13
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUndo, Me.mnuRedo})
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuUndo
        '
        Me.mnuUndo.Index = 0
        Me.mnuUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.mnuUndo.Text = "&Undo Last delete"
        '
        'mnuRedo
        '
        Me.mnuRedo.Index = 1
        Me.mnuRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftZ
        Me.mnuRedo.Text = "&Redo last un-delete"
        '
        'mnuView
        '
        Me.mnuView.Index = 2
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPanels, Me.mnuViewElementsAndLines, Me.mnuViewNotes, Me.mnuViewUserCursor})
        Me.mnuView.Text = "View"
        '
        'mnuPanels
        '
        Me.mnuPanels.Index = 0
        Me.mnuPanels.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewElementsPanel, Me.mnuViewLinesPanel, Me.mnuViewNotesPanel, Me.mnuViewInfoPanel, Me.mnuViewApparentWindPanel, Me.mnuViewPolarValuesPanel})
        Me.mnuPanels.Text = "Sailboat Co-ordinates, Elements && Lines Panels"
        '
        'mnuViewElementsPanel
        '
        Me.mnuViewElementsPanel.Index = 0
        Me.mnuViewElementsPanel.Shortcut = System.Windows.Forms.Shortcut.CtrlB
        Me.mnuViewElementsPanel.Text = "Show/Hide Elements Panel"
        '
        'mnuViewLinesPanel
        '
        Me.mnuViewLinesPanel.Index = 1
        Me.mnuViewLinesPanel.Text = "Show/Hide Lines Panel"
        '
        'mnuViewNotesPanel
        '
        Me.mnuViewNotesPanel.Index = 2
        Me.mnuViewNotesPanel.Text = "Show/Hide Notes Panel"
        '
        'mnuViewInfoPanel
        '
        Me.mnuViewInfoPanel.Index = 3
        Me.mnuViewInfoPanel.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.mnuViewInfoPanel.Text = "Show/Hide Project Info Panel"
        '
        'mnuViewApparentWindPanel
        '
        Me.mnuViewApparentWindPanel.Index = 4
        Me.mnuViewApparentWindPanel.Text = "Show/Hide Apparent Wind Panel"
        '
        'mnuViewPolarValuesPanel
        '
        Me.mnuViewPolarValuesPanel.Index = 5
        Me.mnuViewPolarValuesPanel.Text = "Show/Hide Polar Values Panel"
        '
        'mnuViewElementsAndLines
        '
        Me.mnuViewElementsAndLines.Index = 1
        Me.mnuViewElementsAndLines.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.mnuResetAllLabels})
        Me.mnuViewElementsAndLines.Text = "Elements && Lines"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShowAllControlPoints, Me.mnuHideAllControlPoints})
        Me.MenuItem5.Text = "All Control Points"
        '
        'mnuShowAllControlPoints
        '
        Me.mnuShowAllControlPoints.Index = 0
        Me.mnuShowAllControlPoints.Text = "Show All"
        '
        'mnuHideAllControlPoints
        '
        Me.mnuHideAllControlPoints.Index = 1
        Me.mnuHideAllControlPoints.Text = "Hide All"
        '
        'mnuResetAllLabels
        '
        Me.mnuResetAllLabels.Index = 1
        Me.mnuResetAllLabels.Text = "Reset All Labels"
        '
        'mnuViewNotes
        '
        Me.mnuViewNotes.Index = 2
        Me.mnuViewNotes.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShowAllNotes, Me.mnuHideAllNotes, Me.mnuViewNotesPanel2})
        Me.mnuViewNotes.Text = "Notes"
        '
        'mnuShowAllNotes
        '
        Me.mnuShowAllNotes.Index = 0
        Me.mnuShowAllNotes.Text = "Show All"
        '
        'mnuHideAllNotes
        '
        Me.mnuHideAllNotes.Index = 1
        Me.mnuHideAllNotes.Text = "Hide All"
        '
        'mnuViewNotesPanel2
        '
        Me.mnuViewNotesPanel2.Index = 2
        Me.mnuViewNotesPanel2.Text = "Edit Notes..."
        '
        'mnuViewUserCursor
        '
        Me.mnuViewUserCursor.Index = 3
        Me.mnuViewUserCursor.Text = "Cursor..."
        '
        'mnuTools
        '
        Me.mnuTools.Index = 3
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTools_New, Me.mnuTools_Polar, Me.mnuLive, Me.mnuRenraNex, Me.mnuDataAnalysis, Me.mnuTools_MastHeight, Me.MenuItem11, Me.mnuTools_Options})
        Me.mnuTools.Text = "Tools"
        '
        'mnuTools_New
        '
        Me.mnuTools_New.Index = 0
        Me.mnuTools_New.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem8, Me.MenuItem9, Me.mnuAddNewGroup, Me.mnuAddNewNote})
        Me.mnuTools_New.Text = "New"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 0
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAddNewElement, Me.mnuAddNewElement_FromCoord})
        Me.MenuItem8.Text = "Element"
        '
        'mnuAddNewElement
        '
        Me.mnuAddNewElement.Index = 0
        Me.mnuAddNewElement.Text = "Using Mouse"
        '
        'mnuAddNewElement_FromCoord
        '
        Me.mnuAddNewElement_FromCoord.Index = 1
        Me.mnuAddNewElement_FromCoord.Text = "Using Co-ordinates"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 1
        Me.MenuItem9.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAddNewLine, Me.mnuAddNewLine_FromCoord})
        Me.MenuItem9.Text = "Line"
        '
        'mnuAddNewLine
        '
        Me.mnuAddNewLine.Index = 0
        Me.mnuAddNewLine.Text = "Using Mouse"
        '
        'mnuAddNewLine_FromCoord
        '
        Me.mnuAddNewLine_FromCoord.Index = 1
        Me.mnuAddNewLine_FromCoord.Text = "Using Co-ordinates"
        '
        'mnuAddNewGroup
        '
        Me.mnuAddNewGroup.Index = 2
        Me.mnuAddNewGroup.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAddNewElementGroup, Me.mnuAddNewLineGroup})
        Me.mnuAddNewGroup.Text = "Group"
        '
        'mnuAddNewElementGroup
        '
        Me.mnuAddNewElementGroup.Index = 0
        Me.mnuAddNewElementGroup.Text = "New && Existing Elements"
        '
        'mnuAddNewLineGroup
        '
        Me.mnuAddNewLineGroup.Index = 1
        Me.mnuAddNewLineGroup.Text = "New && Existing Lines"
        '
        'mnuAddNewNote
        '
        Me.mnuAddNewNote.Index = 3
        Me.mnuAddNewNote.Text = "Note..."
        '
        'mnuTools_Polar
        '
        Me.mnuTools_Polar.Index = 1
        Me.mnuTools_Polar.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLoadPolar, Me.mnuPolarDisplayOptions, Me.mnuClearPolar})
        Me.mnuTools_Polar.Text = "Polar"
        '
        'mnuLoadPolar
        '
        Me.mnuLoadPolar.Index = 0
        Me.mnuLoadPolar.Text = "Associate New Polar..."
        '
        'mnuPolarDisplayOptions
        '
        Me.mnuPolarDisplayOptions.Index = 1
        Me.mnuPolarDisplayOptions.Text = "Polar Display Options..."
        '
        'mnuClearPolar
        '
        Me.mnuClearPolar.Index = 2
        Me.mnuClearPolar.Text = "Remove current Polar"
        '
        'mnuLive
        '
        Me.mnuLive.Index = 2
        Me.mnuLive.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLiveSource, Me.mnuLiveView, Me.mnuSetWhatIf})
        Me.mnuLive.Text = "Live"
        '
        'mnuLiveSource
        '
        Me.mnuLiveSource.Index = 0
        Me.mnuLiveSource.Text = "Source..."
        '
        'mnuLiveView
        '
        Me.mnuLiveView.Index = 1
        Me.mnuLiveView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLiveViewCurrent, Me.mnuLiveViewNextMark, Me.mnuLiveViewWhatIf})
        Me.mnuLiveView.Text = "View"
        '
        'mnuLiveViewCurrent
        '
        Me.mnuLiveViewCurrent.Index = 0
        Me.mnuLiveViewCurrent.Text = "for Current Waypoint..."
        '
        'mnuLiveViewNextMark
        '
        Me.mnuLiveViewNextMark.Index = 1
        Me.mnuLiveViewNextMark.Text = "for Next Mark Direction..."
        '
        'mnuLiveViewWhatIf
        '
        Me.mnuLiveViewWhatIf.Index = 2
        Me.mnuLiveViewWhatIf.Text = "for Live ""What If"" Waypoints"
        '
        'mnuSetWhatIf
        '
        Me.mnuSetWhatIf.Index = 2
        Me.mnuSetWhatIf.Text = "Set ""What If"" Waypoints Direction..."
        '
        'mnuRenraNex
        '
        Me.mnuRenraNex.Enabled = False
        Me.mnuRenraNex.Index = 3
        Me.mnuRenraNex.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRenraNex_AutoConfigure, Me.mnuRenraNex_OpenProject, Me.mnuRenraNex_ProjectToExcel})
        Me.mnuRenraNex.Text = "RenraNex"
        Me.mnuRenraNex.Visible = False
        '
        'mnuRenraNex_AutoConfigure
        '
        Me.mnuRenraNex_AutoConfigure.Index = 0
        Me.mnuRenraNex_AutoConfigure.Text = "Autoconfigure from Root Directory..."
        '
        'mnuRenraNex_OpenProject
        '
        Me.mnuRenraNex_OpenProject.Index = 1
        Me.mnuRenraNex_OpenProject.Text = "Open Selected Project from Root Directory"
        '
        'mnuRenraNex_ProjectToExcel
        '
        Me.mnuRenraNex_ProjectToExcel.Index = 2
        Me.mnuRenraNex_ProjectToExcel.Text = "Export Selected Project to Excel..."
        '
        'mnuDataAnalysis
        '
        Me.mnuDataAnalysis.Index = 4
        Me.mnuDataAnalysis.Text = "Data Analysis..."
        '
        'mnuTools_MastHeight
        '
        Me.mnuTools_MastHeight.Index = 5
        Me.mnuTools_MastHeight.Text = "Mast Height..."
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 6
        Me.MenuItem11.Text = "-"
        '
        'mnuTools_Options
        '
        Me.mnuTools_Options.Index = 7
        Me.mnuTools_Options.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuTools_Options.Text = "Options..."
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 4
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp_ViewHelp, Me.MenuItem7, Me.mnuHelp_EnterNewLicense, Me.mnuCheckForUpdates, Me.mnuHelp_WhatsNew, Me.MenuItem1, Me.mnuHelp_ViewAppLog, Me.MenuItem12, Me.mnuAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelp_ViewHelp
        '
        Me.mnuHelp_ViewHelp.Index = 0
        Me.mnuHelp_ViewHelp.Text = "View Help"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'mnuHelp_EnterNewLicense
        '
        Me.mnuHelp_EnterNewLicense.Index = 2
        Me.mnuHelp_EnterNewLicense.Text = "Enter New License Number..."
        '
        'mnuCheckForUpdates
        '
        Me.mnuCheckForUpdates.Index = 3
        Me.mnuCheckForUpdates.Text = "Check for Updates"
        '
        'mnuHelp_WhatsNew
        '
        Me.mnuHelp_WhatsNew.Index = 4
        Me.mnuHelp_WhatsNew.Text = "What's new..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 5
        Me.MenuItem1.Text = "-"
        '
        'mnuHelp_ViewAppLog
        '
        Me.mnuHelp_ViewAppLog.Index = 6
        Me.mnuHelp_ViewAppLog.Text = "View Application Log..."
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 7
        Me.MenuItem12.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 8
        Me.mnuAbout.Text = "About"
        '
        'tscToolStripContainer
        '
        '
        'tscToolStripContainer.BottomToolStripPanel
        '
        Me.tscToolStripContainer.BottomToolStripPanel.Controls.Add(Me.stsStatusStrip)
        '
        'tscToolStripContainer.ContentPanel
        '
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.chkNS_AutoConfiguredOnce)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.txtNSRootDir)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.chkGroupIcon)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.txtRecentXO)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.pnlCheckNewVersion)
        Me.tscToolStripContainer.ContentPanel.Size = New System.Drawing.Size(820, 516)
        Me.tscToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tscToolStripContainer.LeftToolStripPanelVisible = False
        Me.tscToolStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.tscToolStripContainer.Name = "tscToolStripContainer"
        Me.tscToolStripContainer.RightToolStripPanelVisible = False
        Me.tscToolStripContainer.Size = New System.Drawing.Size(820, 540)
        Me.tscToolStripContainer.TabIndex = 204
        Me.tscToolStripContainer.Text = "ToolStripContainer1"
        Me.tscToolStripContainer.TopToolStripPanelVisible = False
        '
        'stsStatusStrip
        '
        Me.stsStatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.stsStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblTWS, Me.lblTWA, Me.lblBSP, Me.lblVMG, Me.lblAWS, Me.lblAWA, Me.lblOther, Me.lblSelPolar, Me.tsPGB})
        Me.stsStatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.stsStatusStrip.Name = "stsStatusStrip"
        Me.stsStatusStrip.Size = New System.Drawing.Size(820, 24)
        Me.stsStatusStrip.TabIndex = 0
        '
        'lblTWS
        '
        Me.lblTWS.AutoSize = False
        Me.lblTWS.BackColor = System.Drawing.SystemColors.Control
        Me.lblTWS.Name = "lblTWS"
        Me.lblTWS.Size = New System.Drawing.Size(70, 19)
        Me.lblTWS.Text = "#.##"
        Me.lblTWS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTWA
        '
        Me.lblTWA.AutoSize = False
        Me.lblTWA.BackColor = System.Drawing.SystemColors.Control
        Me.lblTWA.Name = "lblTWA"
        Me.lblTWA.Size = New System.Drawing.Size(70, 19)
        Me.lblTWA.Text = "lblTWA"
        Me.lblTWA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBSP
        '
        Me.lblBSP.AutoSize = False
        Me.lblBSP.BackColor = System.Drawing.SystemColors.Control
        Me.lblBSP.Name = "lblBSP"
        Me.lblBSP.Size = New System.Drawing.Size(70, 19)
        Me.lblBSP.Text = "#.##"
        Me.lblBSP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVMG
        '
        Me.lblVMG.AutoSize = False
        Me.lblVMG.BackColor = System.Drawing.SystemColors.Control
        Me.lblVMG.Name = "lblVMG"
        Me.lblVMG.Size = New System.Drawing.Size(70, 19)
        Me.lblVMG.Text = "lblVMG"
        Me.lblVMG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAWS
        '
        Me.lblAWS.AutoSize = False
        Me.lblAWS.BackColor = System.Drawing.SystemColors.Control
        Me.lblAWS.Name = "lblAWS"
        Me.lblAWS.Size = New System.Drawing.Size(70, 19)
        Me.lblAWS.Text = "lblAWS"
        Me.lblAWS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAWA
        '
        Me.lblAWA.AutoSize = False
        Me.lblAWA.BackColor = System.Drawing.SystemColors.Control
        Me.lblAWA.Name = "lblAWA"
        Me.lblAWA.Size = New System.Drawing.Size(70, 19)
        Me.lblAWA.Text = "lblAWA"
        Me.lblAWA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOther
        '
        Me.lblOther.AutoSize = False
        Me.lblOther.BackColor = System.Drawing.SystemColors.Control
        Me.lblOther.Name = "lblOther"
        Me.lblOther.Size = New System.Drawing.Size(70, 19)
        Me.lblOther.Text = "### / #.##"
        Me.lblOther.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSelPolar
        '
        Me.lblSelPolar.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelPolar.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblSelPolar.Name = "lblSelPolar"
        Me.lblSelPolar.Size = New System.Drawing.Size(38, 19)
        Me.lblSelPolar.Text = "None"
        Me.lblSelPolar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsPGB
        '
        Me.tsPGB.Name = "tsPGB"
        Me.tsPGB.Size = New System.Drawing.Size(100, 18)
        Me.tsPGB.Visible = False
        '
        'chkNS_AutoConfiguredOnce
        '
        Me.chkNS_AutoConfiguredOnce.AutoSize = True
        Me.chkNS_AutoConfiguredOnce.Location = New System.Drawing.Point(69, 309)
        Me.chkNS_AutoConfiguredOnce.Name = "chkNS_AutoConfiguredOnce"
        Me.chkNS_AutoConfiguredOnce.Size = New System.Drawing.Size(164, 17)
        Me.chkNS_AutoConfiguredOnce.TabIndex = 2237
        Me.chkNS_AutoConfiguredOnce.Text = "chkNS_AutoConfiguredOnce"
        Me.chkNS_AutoConfiguredOnce.UseVisualStyleBackColor = True
        '
        'txtNSRootDir
        '
        Me.txtNSRootDir.Location = New System.Drawing.Point(313, 248)
        Me.txtNSRootDir.Name = "txtNSRootDir"
        Me.txtNSRootDir.Size = New System.Drawing.Size(194, 20)
        Me.txtNSRootDir.TabIndex = 2236
        Me.txtNSRootDir.Text = "_junk"
        Me.txtNSRootDir.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkGroupIcon
        '
        Me.chkGroupIcon.AutoSize = True
        Me.chkGroupIcon.Location = New System.Drawing.Point(72, 273)
        Me.chkGroupIcon.Name = "chkGroupIcon"
        Me.chkGroupIcon.Size = New System.Drawing.Size(94, 17)
        Me.chkGroupIcon.TabIndex = 238
        Me.chkGroupIcon.Text = "chkGroupIcon"
        Me.chkGroupIcon.UseVisualStyleBackColor = True
        '
        'txtRecentXO
        '
        Me.txtRecentXO.Location = New System.Drawing.Point(69, 247)
        Me.txtRecentXO.Name = "txtRecentXO"
        Me.txtRecentXO.Size = New System.Drawing.Size(194, 20)
        Me.txtRecentXO.TabIndex = 236
        Me.txtRecentXO.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlCheckNewVersion
        '
        Me.pnlCheckNewVersion.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlCheckNewVersion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCheckNewVersion.Controls.Add(Me.lnkWhatsNewURL)
        Me.pnlCheckNewVersion.Controls.Add(Me.Label9)
        Me.pnlCheckNewVersion.Controls.Add(Me.lnkNewVersionURL)
        Me.pnlCheckNewVersion.Controls.Add(Me.lblCheckNewVersionText)
        Me.pnlCheckNewVersion.Controls.Add(Me.btnCheckNewVersion_Ok)
        Me.pnlCheckNewVersion.Location = New System.Drawing.Point(34, 28)
        Me.pnlCheckNewVersion.Name = "pnlCheckNewVersion"
        Me.pnlCheckNewVersion.Size = New System.Drawing.Size(357, 185)
        Me.pnlCheckNewVersion.TabIndex = 2235
        Me.pnlCheckNewVersion.Visible = False
        '
        'lnkWhatsNewURL
        '
        Me.lnkWhatsNewURL.AutoSize = True
        Me.lnkWhatsNewURL.Location = New System.Drawing.Point(24, 115)
        Me.lnkWhatsNewURL.Name = "lnkWhatsNewURL"
        Me.lnkWhatsNewURL.Size = New System.Drawing.Size(96, 13)
        Me.lnkWhatsNewURL.TabIndex = 9
        Me.lnkWhatsNewURL.TabStop = True
        Me.lnkWhatsNewURL.Text = "lnkWhatsNewURL"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(24, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(115, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Click link below for info"
        '
        'lnkNewVersionURL
        '
        Me.lnkNewVersionURL.AutoSize = True
        Me.lnkNewVersionURL.Location = New System.Drawing.Point(24, 63)
        Me.lnkNewVersionURL.Name = "lnkNewVersionURL"
        Me.lnkNewVersionURL.Size = New System.Drawing.Size(59, 13)
        Me.lnkNewVersionURL.TabIndex = 5
        Me.lnkNewVersionURL.TabStop = True
        Me.lnkNewVersionURL.Text = "Access link"
        '
        'lblCheckNewVersionText
        '
        Me.lblCheckNewVersionText.Location = New System.Drawing.Point(24, 12)
        Me.lblCheckNewVersionText.Name = "lblCheckNewVersionText"
        Me.lblCheckNewVersionText.Size = New System.Drawing.Size(343, 41)
        Me.lblCheckNewVersionText.TabIndex = 4
        Me.lblCheckNewVersionText.Text = "There is a more recent version of Crossover Chart (version n.n.n.n available from" &
    " www.vendor-site.example"
        '
        'btnCheckNewVersion_Ok
        '
        Me.btnCheckNewVersion_Ok.Location = New System.Drawing.Point(157, 140)
        Me.btnCheckNewVersion_Ok.Name = "btnCheckNewVersion_Ok"
        Me.btnCheckNewVersion_Ok.Size = New System.Drawing.Size(71, 31)
        Me.btnCheckNewVersion_Ok.TabIndex = 3
        Me.btnCheckNewVersion_Ok.Text = "OK"
        '
        'tmrLicenseCheck
        '
        Me.tmrLicenseCheck.Interval = 10000
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ContentPanel
        '
        Me.ContentPanel.Size = New System.Drawing.Size(150, 125)
        '
        'tmrBringToFront
        '
        Me.tmrBringToFront.Interval = 10000
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(820, 540)
        Me.Controls.Add(Me.tscToolStripContainer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Crossover Chart"
        Me.tscToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.tscToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.tscToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.tscToolStripContainer.ContentPanel.PerformLayout()
        Me.tscToolStripContainer.ResumeLayout(False)
        Me.tscToolStripContainer.PerformLayout()
        Me.stsStatusStrip.ResumeLayout(False)
        Me.stsStatusStrip.PerformLayout()
        Me.pnlCheckNewVersion.ResumeLayout(False)
        Me.pnlCheckNewVersion.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
