Partial Class dlgRenraNexWizard
    Inherits System.Windows.Forms.Form

    'NOTE: THE FOLLOWING PROCEDURE IS REQUIRED BY THE WINDOWS FORM DESIGNER
    'IT CAN BE MODIFIED USING THE WINDOWS FORM DESIGNER. DO NOT MODIFY IT
    'USING THE CODE EDITOR.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRenraNexWizard))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.igUpwindReef = New TenTec.Windows.iGridLib.iGrid()
        Me.txtRelativeProjectPath = New System.Windows.Forms.TextBox()
        Me.lblProjectPath = New System.Windows.Forms.Label()
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me._components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuNew = New System.Windows.Forms.MenuItem()
        Me.mnuNew_Empty = New System.Windows.Forms.MenuItem()
        Me.mnuNew_Default = New System.Windows.Forms.MenuItem()
        Me.mnuNew_FromTemplate = New System.Windows.Forms.MenuItem()
        Me.mnuNew_FromCrossover = New System.Windows.Forms.MenuItem()
        Me.mnuOpen = New System.Windows.Forms.MenuItem()
        Me.mnuAdd = New System.Windows.Forms.MenuItem()
        Me.mnuAdd_FromProject = New System.Windows.Forms.MenuItem()
        Me.mnuAdd_FromCrossover = New System.Windows.Forms.MenuItem()
        Me.mnuRenraNex_Save = New System.Windows.Forms.MenuItem()
        Me.mnuClose = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuEdit_SelectAll = New System.Windows.Forms.MenuItem()
        Me.mnuEdit_SelectNone = New System.Windows.Forms.MenuItem()
        Me.mnuView = New System.Windows.Forms.MenuItem()
        Me.mnuView_TrueWindValues = New System.Windows.Forms.MenuItem()
        Me.mnuView_AppWindValues = New System.Windows.Forms.MenuItem()
        Me.mnuView_SailMeasures = New System.Windows.Forms.MenuItem()
        Me.mnuView_HideUnselectedSails = New System.Windows.Forms.MenuItem()
        Me.mnuTools = New System.Windows.Forms.MenuItem()
        Me.mnuTools_AddSail = New System.Windows.Forms.MenuItem()
        Me.mnuTools_DeleteSail = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuTools_ComputeTrueWind = New System.Windows.Forms.MenuItem()
        Me.mnuTools_ComputeAppWind = New System.Windows.Forms.MenuItem()
        Me.mnuTools_CalcMeasurments = New System.Windows.Forms.MenuItem()
        Me.mnuTools_EditCalcParams = New System.Windows.Forms.MenuItem()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPolar = New System.Windows.Forms.TextBox()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me._components)
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me._components)
        Me.btnSelectRootDir = New System.Windows.Forms.Button()
        Me.btnSaveProject = New System.Windows.Forms.Button()
        Me.btnLoadProject = New System.Windows.Forms.Button()
        Me.btnLoadPolar = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.imlImageList = New System.Windows.Forms.ImageList(Me._components)
        Me.txtPolarType = New System.Windows.Forms.TextBox()
        Me.sfdSave = New System.Windows.Forms.SaveFileDialog()
        Me.ofdOpen = New System.Windows.Forms.OpenFileDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRootDir = New System.Windows.Forms.TextBox()
        Me.rdbWind_True = New System.Windows.Forms.RadioButton()
        Me.rdbWind_App = New System.Windows.Forms.RadioButton()
        Me.ctxMenuGrid = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.mnuRow_ComputeApparentWind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRow_ComputeTrueWind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRow_RecomputeMeasurements = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRow_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.picNeedsApply = New System.Windows.Forms.PictureBox()
        Me.picNeedsSaving = New System.Windows.Forms.PictureBox()
        Me.picNeedsLoadPolar = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnDEBUG = New System.Windows.Forms.Button()
        Me.pnlOptions = New System.Windows.Forms.Panel()
        Me.rdbHull_Tri = New System.Windows.Forms.RadioButton()
        Me.rdbHull_Cat = New System.Windows.Forms.RadioButton()
        Me.rdbHull_MonoCantKeel = New System.Windows.Forms.RadioButton()
        Me.rdbHull_Mono = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.tbcMain = New System.Windows.Forms.TabControl()
        Me.tabUpwind = New System.Windows.Forms.TabPage()
        Me.igUpwind = New TenTec.Windows.iGridLib.iGrid()
        Me.lblUpwindSails = New System.Windows.Forms.Label()
        Me.lblUpwindReef = New System.Windows.Forms.Label()
        Me.tabReaching = New System.Windows.Forms.TabPage()
        Me.igReaching = New TenTec.Windows.iGridLib.iGrid()
        Me.tabDownwind = New System.Windows.Forms.TabPage()
        Me.igDownwind = New TenTec.Windows.iGridLib.iGrid()
        Me.SailImageList = New System.Windows.Forms.ImageList(Me._components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        CType(Me.igUpwindReef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxMenuGrid.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNeedsApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNeedsSaving, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNeedsLoadPolar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOptions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.tbcMain.SuspendLayout()
        Me.tabUpwind.SuspendLayout()
        CType(Me.igUpwind, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabReaching.SuspendLayout()
        CType(Me.igReaching, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDownwind.SuspendLayout()
        CType(Me.igDownwind, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        'btnClose
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(1053, 17)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 35)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        'igUpwindReef
        Me.igUpwindReef.DefaultAutoGroupRow.Height = 20
        Me.igUpwindReef.DefaultRow.Height = 20
        Me.igUpwindReef.DefaultRow.NormalCellHeight = 20
        Me.igUpwindReef.Dock = System.Windows.Forms.DockStyle.Top
        Me.igUpwindReef.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.igUpwindReef.Location = New System.Drawing.Point(3, 23)
        Me.igUpwindReef.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.igUpwindReef.Name = "igUpwindReef"
        Me.igUpwindReef.SelCellsBackColorNoFocus = System.Drawing.SystemColors.Highlight
        Me.igUpwindReef.SelCellsForeColorNoFocus = System.Drawing.SystemColors.HighlightText
        Me.igUpwindReef.Size = New System.Drawing.Size(1164, 159)
        Me.igUpwindReef.TabIndex = 186
        'txtRelativeProjectPath
        Me.txtRelativeProjectPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRelativeProjectPath.Location = New System.Drawing.Point(129, 54)
        Me.txtRelativeProjectPath.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtRelativeProjectPath.Name = "txtRelativeProjectPath"
        Me.txtRelativeProjectPath.ReadOnly = True
        Me.txtRelativeProjectPath.Size = New System.Drawing.Size(812, 26)
        Me.txtRelativeProjectPath.TabIndex = 1
        'lblProjectPath
        Me.lblProjectPath.AutoSize = True
        Me.lblProjectPath.Location = New System.Drawing.Point(12, 58)
        Me.lblProjectPath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProjectPath.Name = "lblProjectPath"
        Me.lblProjectPath.Size = New System.Drawing.Size(104, 20)
        Me.lblProjectPath.TabIndex = 0
        Me.lblProjectPath.Text = "Project Path:"
        'mnuMain
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem3, Me.mnuView, Me.mnuTools})
        'mnuFile
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuAdd, Me.mnuRenraNex_Save, Me.mnuClose, Me.MenuItem4, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        'mnuNew
        Me.mnuNew.Index = 0
        Me.mnuNew.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew_Empty, Me.mnuNew_Default, Me.mnuNew_FromTemplate, Me.mnuNew_FromCrossover})
        Me.mnuNew.Text = "New"
        'mnuNew_Empty
        Me.mnuNew_Empty.Index = 0
        Me.mnuNew_Empty.Text = "Empty Spreadsheet"
        'mnuNew_Default
        Me.mnuNew_Default.Index = 1
        Me.mnuNew_Default.Text = "Default Spreadsheet"
        'mnuNew_FromTemplate
        Me.mnuNew_FromTemplate.Index = 2
        Me.mnuNew_FromTemplate.Text = "Load From Template"
        'mnuNew_FromCrossover
        Me.mnuNew_FromCrossover.Index = 3
        Me.mnuNew_FromCrossover.Text = "Load From Crossover"
        'mnuOpen
        Me.mnuOpen.Index = 1
        Me.mnuOpen.Text = "Open"
        'mnuAdd
        Me.mnuAdd.Index = 2
        Me.mnuAdd.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdd_FromProject, Me.mnuAdd_FromCrossover})
        Me.mnuAdd.Text = "Add From"
        'mnuAdd_FromProject
        Me.mnuAdd_FromProject.Index = 0
        Me.mnuAdd_FromProject.Text = "Project"
        'mnuAdd_FromCrossover
        Me.mnuAdd_FromCrossover.Index = 1
        Me.mnuAdd_FromCrossover.Text = "Load From Crossover"
        'mnuRenraNex_Save
        Me.mnuRenraNex_Save.Index = 3
        Me.mnuRenraNex_Save.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuRenraNex_Save.Text = "&Save File"
        'mnuClose
        Me.mnuClose.Index = 4
        Me.mnuClose.Text = "Close"
        'MenuItem4
        Me.MenuItem4.Index = 5
        Me.MenuItem4.Text = "-"
        'mnuExit
        Me.mnuExit.Index = 6
        Me.mnuExit.Text = "Exit"
        'MenuItem3
        Me.MenuItem3.Index = 1
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEdit_SelectAll, Me.mnuEdit_SelectNone})
        Me.MenuItem3.Text = "Edit"
        'mnuEdit_SelectAll
        Me.mnuEdit_SelectAll.Index = 0
        Me.mnuEdit_SelectAll.Text = "Select All"
        'mnuEdit_SelectNone
        Me.mnuEdit_SelectNone.Index = 1
        Me.mnuEdit_SelectNone.Text = "Deselect All"
        'mnuView
        Me.mnuView.Index = 2
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuView_TrueWindValues, Me.mnuView_AppWindValues, Me.mnuView_SailMeasures, Me.mnuView_HideUnselectedSails})
        Me.mnuView.Text = "View"
        'mnuView_TrueWindValues
        Me.mnuView_TrueWindValues.Index = 0
        Me.mnuView_TrueWindValues.Text = "Show True Wind Values"
        'mnuView_AppWindValues
        Me.mnuView_AppWindValues.Index = 1
        Me.mnuView_AppWindValues.Text = "Show Apparent Wind Values"
        'mnuView_SailMeasures
        Me.mnuView_SailMeasures.Index = 2
        Me.mnuView_SailMeasures.Text = "Show Sail Measures"
        'mnuView_HideUnselectedSails
        Me.mnuView_HideUnselectedSails.Index = 3
        Me.mnuView_HideUnselectedSails.Text = "Hide Unselected Sails"
        'mnuTools
        Me.mnuTools.Index = 3
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTools_AddSail, Me.mnuTools_DeleteSail, Me.MenuItem5, Me.mnuTools_ComputeTrueWind, Me.mnuTools_ComputeAppWind, Me.mnuTools_CalcMeasurments, Me.mnuTools_EditCalcParams})
        Me.mnuTools.Text = "Tools"
        'mnuTools_AddSail
        Me.mnuTools_AddSail.Index = 0
        Me.mnuTools_AddSail.Text = "Add Sail"
        'mnuTools_DeleteSail
        Me.mnuTools_DeleteSail.Index = 1
        Me.mnuTools_DeleteSail.Text = "Delete Sail"
        'MenuItem5
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "-"
        'mnuTools_ComputeTrueWind
        Me.mnuTools_ComputeTrueWind.Index = 3
        Me.mnuTools_ComputeTrueWind.Text = "Compute True Wind"
        'mnuTools_ComputeAppWind
        Me.mnuTools_ComputeAppWind.Index = 4
        Me.mnuTools_ComputeAppWind.Text = "Compute Apparent Wind"
        'mnuTools_CalcMeasurments
        Me.mnuTools_CalcMeasurments.Index = 5
        Me.mnuTools_CalcMeasurments.Text = "Compute Sail Measures"
        'mnuTools_EditCalcParams
        Me.mnuTools_EditCalcParams.Index = 6
        Me.mnuTools_EditCalcParams.Text = "Edit Calc Params"
        Me.mnuTools_EditCalcParams.Visible = False
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(67, 98)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 20)
        Me.Label5.TabIndex = 191
        Me.Label5.Text = "Polar:"
        'txtPolar
        Me.txtPolar.Location = New System.Drawing.Point(129, 95)
        Me.txtPolar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtPolar.Name = "txtPolar"
        Me.txtPolar.ReadOnly = True
        Me.txtPolar.Size = New System.Drawing.Size(358, 26)
        Me.txtPolar.TabIndex = 192
        'epErrorProvider
        Me.epErrorProvider.ContainerControl = Me
        'btnSelectRootDir
        Me.btnSelectRootDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectRootDir.Image = CType(resources.GetObject("btnSelectRootDir.Image"), System.Drawing.Image)
        Me.btnSelectRootDir.Location = New System.Drawing.Point(948, 9)
        Me.btnSelectRootDir.Name = "btnSelectRootDir"
        Me.btnSelectRootDir.Size = New System.Drawing.Size(36, 36)
        Me.btnSelectRootDir.TabIndex = 206
        Me.ttToolTip.SetToolTip(Me.btnSelectRootDir, "Save sheet layout as template")
        Me.btnSelectRootDir.UseVisualStyleBackColor = True
        'btnSaveProject
        Me.btnSaveProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveProject.Image = CType(resources.GetObject("btnSaveProject.Image"), System.Drawing.Image)
        Me.btnSaveProject.Location = New System.Drawing.Point(990, 50)
        Me.btnSaveProject.Name = "btnSaveProject"
        Me.btnSaveProject.Size = New System.Drawing.Size(36, 36)
        Me.btnSaveProject.TabIndex = 194
        Me.ttToolTip.SetToolTip(Me.btnSaveProject, "Save Project")
        Me.btnSaveProject.UseVisualStyleBackColor = True
        'btnLoadProject
        Me.btnLoadProject.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadProject.Image = CType(resources.GetObject("btnLoadProject.Image"), System.Drawing.Image)
        Me.btnLoadProject.Location = New System.Drawing.Point(948, 50)
        Me.btnLoadProject.Name = "btnLoadProject"
        Me.btnLoadProject.Size = New System.Drawing.Size(36, 36)
        Me.btnLoadProject.TabIndex = 194
        Me.ttToolTip.SetToolTip(Me.btnLoadProject, "Save sheet layout as template")
        Me.btnLoadProject.UseVisualStyleBackColor = True
        'btnLoadPolar
        Me.btnLoadPolar.Image = CType(resources.GetObject("btnLoadPolar.Image"), System.Drawing.Image)
        Me.btnLoadPolar.Location = New System.Drawing.Point(494, 90)
        Me.btnLoadPolar.Name = "btnLoadPolar"
        Me.btnLoadPolar.Size = New System.Drawing.Size(36, 36)
        Me.btnLoadPolar.TabIndex = 193
        Me.ttToolTip.SetToolTip(Me.btnLoadPolar, "Open a .CSV file with polar data")
        Me.btnLoadPolar.UseVisualStyleBackColor = True
        'btnApply
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Location = New System.Drawing.Point(945, 17)
        Me.btnApply.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(100, 35)
        Me.btnApply.TabIndex = 196
        Me.btnApply.Text = "Apply changes"
        'imlImageList
        Me.imlImageList.ImageStream = CType(resources.GetObject("imlImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.imlImageList.Images.SetKeyName(0, "")
        Me.imlImageList.Images.SetKeyName(1, "")
        Me.imlImageList.Images.SetKeyName(2, "")
        'txtPolarType
        Me.txtPolarType.Location = New System.Drawing.Point(537, 95)
        Me.txtPolarType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtPolarType.Name = "txtPolarType"
        Me.txtPolarType.ReadOnly = True
        Me.txtPolarType.Size = New System.Drawing.Size(44, 26)
        Me.txtPolarType.TabIndex = 197
        Me.txtPolarType.Visible = False
        'ofdOpen
        Me.ofdOpen.FileName = "OpenFileDialog1"
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(47, 17)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 20)
        Me.Label2.TabIndex = 204
        Me.Label2.Text = "Root Dir:"
        'txtRootDir
        Me.txtRootDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRootDir.Location = New System.Drawing.Point(129, 14)
        Me.txtRootDir.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtRootDir.Name = "txtRootDir"
        Me.txtRootDir.ReadOnly = True
        Me.txtRootDir.Size = New System.Drawing.Size(812, 26)
        Me.txtRootDir.TabIndex = 205
        Me.txtRootDir.Text = "D:\Projects\Groups\005-TestGroup"
        'rdbWind_True
        Me.rdbWind_True.AutoSize = True
        Me.rdbWind_True.Location = New System.Drawing.Point(133, 25)
        Me.rdbWind_True.Name = "rdbWind_True"
        Me.rdbWind_True.Size = New System.Drawing.Size(59, 24)
        Me.rdbWind_True.TabIndex = 0
        Me.rdbWind_True.Text = "True"
        Me.rdbWind_True.UseVisualStyleBackColor = True
        'rdbWind_App
        Me.rdbWind_App.AutoSize = True
        Me.rdbWind_App.Checked = True
        Me.rdbWind_App.Location = New System.Drawing.Point(21, 25)
        Me.rdbWind_App.Name = "rdbWind_App"
        Me.rdbWind_App.Size = New System.Drawing.Size(93, 24)
        Me.rdbWind_App.TabIndex = 0
        Me.rdbWind_App.TabStop = True
        Me.rdbWind_App.Text = "Apparent"
        Me.rdbWind_App.UseVisualStyleBackColor = True
        'ctxMenuGrid
        Me.ctxMenuGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRow_ComputeApparentWind, Me.mnuRow_ComputeTrueWind, Me.mnuRow_RecomputeMeasurements, Me.ToolStripSeparator1, Me.mnuRow_Delete})
        Me.ctxMenuGrid.Name = "ctxRowMenu"
        Me.ctxMenuGrid.Size = New System.Drawing.Size(205, 98)
        'mnuRow_ComputeApparentWind
        Me.mnuRow_ComputeApparentWind.Name = "mnuRow_ComputeApparentWind"
        Me.mnuRow_ComputeApparentWind.Size = New System.Drawing.Size(204, 22)
        Me.mnuRow_ComputeApparentWind.Text = "Compute Apparent Wind"
        'mnuRow_ComputeTrueWind
        Me.mnuRow_ComputeTrueWind.Name = "mnuRow_ComputeTrueWind"
        Me.mnuRow_ComputeTrueWind.Size = New System.Drawing.Size(204, 22)
        Me.mnuRow_ComputeTrueWind.Text = "Compute True Wind"
        'mnuRow_RecomputeMeasurements
        Me.mnuRow_RecomputeMeasurements.Name = "mnuRow_RecomputeMeasurements"
        Me.mnuRow_RecomputeMeasurements.Size = New System.Drawing.Size(204, 22)
        Me.mnuRow_RecomputeMeasurements.Text = "Compute Sail Measures"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(201, 6)
        'mnuRow_Delete
        Me.mnuRow_Delete.Name = "mnuRow_Delete"
        Me.mnuRow_Delete.Size = New System.Drawing.Size(204, 22)
        Me.mnuRow_Delete.Text = "Delete"
        'picLogo
        Me.picLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.InitialImage = Nothing
        Me.picLogo.Location = New System.Drawing.Point(1037, 6)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(116, 110)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogo.TabIndex = 189
        Me.picLogo.TabStop = False
        'picNeedsApply
        Me.picNeedsApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNeedsApply.BackColor = System.Drawing.Color.Salmon
        Me.picNeedsApply.Location = New System.Drawing.Point(942, 14)
        Me.picNeedsApply.Name = "picNeedsApply"
        Me.picNeedsApply.Size = New System.Drawing.Size(106, 41)
        Me.picNeedsApply.TabIndex = 198
        Me.picNeedsApply.TabStop = False
        Me.picNeedsApply.Visible = False
        'picNeedsSaving
        Me.picNeedsSaving.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNeedsSaving.BackColor = System.Drawing.Color.Salmon
        Me.picNeedsSaving.Location = New System.Drawing.Point(987, 47)
        Me.picNeedsSaving.Name = "picNeedsSaving"
        Me.picNeedsSaving.Size = New System.Drawing.Size(42, 42)
        Me.picNeedsSaving.TabIndex = 199
        Me.picNeedsSaving.TabStop = False
        Me.picNeedsSaving.Visible = False
        'picNeedsLoadPolar
        Me.picNeedsLoadPolar.BackColor = System.Drawing.Color.Salmon
        Me.picNeedsLoadPolar.Location = New System.Drawing.Point(491, 87)
        Me.picNeedsLoadPolar.Name = "picNeedsLoadPolar"
        Me.picNeedsLoadPolar.Size = New System.Drawing.Size(42, 42)
        Me.picNeedsLoadPolar.TabIndex = 200
        Me.picNeedsLoadPolar.TabStop = False
        Me.picNeedsLoadPolar.Visible = False
        'Label3
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(458, 38)
        Me.Label3.TabIndex = 210
        Me.Label3.Text = "Remember to use Ctrl+S inside the spreadsheet to save or press the Save button."
        'btnDEBUG
        Me.btnDEBUG.Location = New System.Drawing.Point(649, 98)
        Me.btnDEBUG.Name = "btnDEBUG"
        Me.btnDEBUG.Size = New System.Drawing.Size(179, 32)
        Me.btnDEBUG.TabIndex = 211
        Me.btnDEBUG.Text = "Test Compute Plan Names"
        Me.btnDEBUG.UseVisualStyleBackColor = True
        Me.btnDEBUG.Visible = False
        'pnlOptions
        Me.pnlOptions.Controls.Add(Me.GroupBox2)
        Me.pnlOptions.Controls.Add(Me.GroupBox1)
        Me.pnlOptions.Controls.Add(Me.Label2)
        Me.pnlOptions.Controls.Add(Me.btnDEBUG)
        Me.pnlOptions.Controls.Add(Me.txtRelativeProjectPath)
        Me.pnlOptions.Controls.Add(Me.lblProjectPath)
        Me.pnlOptions.Controls.Add(Me.picLogo)
        Me.pnlOptions.Controls.Add(Me.btnSelectRootDir)
        Me.pnlOptions.Controls.Add(Me.Label5)
        Me.pnlOptions.Controls.Add(Me.txtPolar)
        Me.pnlOptions.Controls.Add(Me.txtRootDir)
        Me.pnlOptions.Controls.Add(Me.btnLoadPolar)
        Me.pnlOptions.Controls.Add(Me.txtPolarType)
        Me.pnlOptions.Controls.Add(Me.btnLoadProject)
        Me.pnlOptions.Controls.Add(Me.btnSaveProject)
        Me.pnlOptions.Controls.Add(Me.picNeedsLoadPolar)
        Me.pnlOptions.Controls.Add(Me.picNeedsSaving)
        Me.pnlOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOptions.Location = New System.Drawing.Point(0, 0)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(1178, 206)
        Me.pnlOptions.TabIndex = 212
        'rdbHull_Tri
        Me.rdbHull_Tri.AutoSize = True
        Me.rdbHull_Tri.Location = New System.Drawing.Point(455, 25)
        Me.rdbHull_Tri.Name = "rdbHull_Tri"
        Me.rdbHull_Tri.Size = New System.Drawing.Size(89, 24)
        Me.rdbHull_Tri.TabIndex = 0
        Me.rdbHull_Tri.Text = "Trimaran"
        Me.rdbHull_Tri.UseVisualStyleBackColor = True
        'rdbHull_Cat
        Me.rdbHull_Cat.AutoSize = True
        Me.rdbHull_Cat.Location = New System.Drawing.Point(336, 25)
        Me.rdbHull_Cat.Name = "rdbHull_Cat"
        Me.rdbHull_Cat.Size = New System.Drawing.Size(106, 24)
        Me.rdbHull_Cat.TabIndex = 0
        Me.rdbHull_Cat.Text = "Catamaran"
        Me.rdbHull_Cat.UseVisualStyleBackColor = True
        'rdbHull_MonoCantKeel
        Me.rdbHull_MonoCantKeel.AutoSize = True
        Me.rdbHull_MonoCantKeel.Location = New System.Drawing.Point(141, 25)
        Me.rdbHull_MonoCantKeel.Name = "rdbHull_MonoCantKeel"
        Me.rdbHull_MonoCantKeel.Size = New System.Drawing.Size(183, 24)
        Me.rdbHull_MonoCantKeel.TabIndex = 0
        Me.rdbHull_MonoCantKeel.Text = "Mono (cant.keel/winged)"
        Me.rdbHull_MonoCantKeel.UseVisualStyleBackColor = True
        'rdbHull_Mono
        Me.rdbHull_Mono.AutoSize = True
        Me.rdbHull_Mono.Checked = True
        Me.rdbHull_Mono.Location = New System.Drawing.Point(29, 25)
        Me.rdbHull_Mono.Name = "rdbHull_Mono"
        Me.rdbHull_Mono.Size = New System.Drawing.Size(91, 24)
        Me.rdbHull_Mono.TabIndex = 0
        Me.rdbHull_Mono.TabStop = True
        Me.rdbHull_Mono.Text = "Monohull"
        Me.rdbHull_Mono.UseVisualStyleBackColor = True
        'Panel1
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnApply)
        Me.Panel1.Controls.Add(Me.picNeedsApply)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 664)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1178, 66)
        Me.Panel1.TabIndex = 213
        'pnlMain
        Me.pnlMain.Controls.Add(Me.tbcMain)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 206)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1178, 458)
        Me.pnlMain.TabIndex = 214
        'tbcMain
        Me.tbcMain.Controls.Add(Me.tabUpwind)
        Me.tbcMain.Controls.Add(Me.tabReaching)
        Me.tbcMain.Controls.Add(Me.tabDownwind)
        Me.tbcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcMain.Location = New System.Drawing.Point(0, 0)
        Me.tbcMain.Name = "tbcMain"
        Me.tbcMain.SelectedIndex = 0
        Me.tbcMain.Size = New System.Drawing.Size(1178, 458)
        Me.tbcMain.TabIndex = 0
        'tabUpwind
        Me.tabUpwind.Controls.Add(Me.igUpwind)
        Me.tabUpwind.Controls.Add(Me.lblUpwindSails)
        Me.tabUpwind.Controls.Add(Me.igUpwindReef)
        Me.tabUpwind.Controls.Add(Me.lblUpwindReef)
        Me.tabUpwind.Location = New System.Drawing.Point(4, 29)
        Me.tabUpwind.Name = "tabUpwind"
        Me.tabUpwind.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUpwind.Size = New System.Drawing.Size(1170, 425)
        Me.tabUpwind.TabIndex = 1
        Me.tabUpwind.Text = "Upwind Projects"
        Me.tabUpwind.UseVisualStyleBackColor = True
        'igUpwind
        Me.igUpwind.DefaultAutoGroupRow.Height = 20
        Me.igUpwind.DefaultRow.Height = 20
        Me.igUpwind.DefaultRow.NormalCellHeight = 20
        Me.igUpwind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.igUpwind.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.igUpwind.Location = New System.Drawing.Point(3, 207)
        Me.igUpwind.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.igUpwind.Name = "igUpwind"
        Me.igUpwind.SelCellsBackColorNoFocus = System.Drawing.SystemColors.Highlight
        Me.igUpwind.SelCellsForeColorNoFocus = System.Drawing.SystemColors.HighlightText
        Me.igUpwind.Size = New System.Drawing.Size(1164, 215)
        Me.igUpwind.TabIndex = 187
        'lblUpwindSails
        Me.lblUpwindSails.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblUpwindSails.Location = New System.Drawing.Point(3, 182)
        Me.lblUpwindSails.Name = "lblUpwindSails"
        Me.lblUpwindSails.Size = New System.Drawing.Size(1164, 25)
        Me.lblUpwindSails.TabIndex = 189
        Me.lblUpwindSails.Text = "Genoa reefing none"
        Me.lblUpwindSails.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        'lblUpwindReef
        Me.lblUpwindReef.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblUpwindReef.Location = New System.Drawing.Point(3, 3)
        Me.lblUpwindReef.Name = "lblUpwindReef"
        Me.lblUpwindReef.Size = New System.Drawing.Size(1164, 20)
        Me.lblUpwindReef.TabIndex = 188
        Me.lblUpwindReef.Text = "Shared Spinnaker Options"
        'tabReaching
        Me.tabReaching.Controls.Add(Me.igReaching)
        Me.tabReaching.Location = New System.Drawing.Point(4, 22)
        Me.tabReaching.Name = "tabReaching"
        Me.tabReaching.Padding = New System.Windows.Forms.Padding(3)
        Me.tabReaching.Size = New System.Drawing.Size(1170, 449)
        Me.tabReaching.TabIndex = 2
        Me.tabReaching.Text = "Reaching Projects"
        Me.tabReaching.UseVisualStyleBackColor = True
        'igReaching
        Me.igReaching.DefaultAutoGroupRow.Height = 20
        Me.igReaching.DefaultRow.Height = 20
        Me.igReaching.DefaultRow.NormalCellHeight = 20
        Me.igReaching.Dock = System.Windows.Forms.DockStyle.Fill
        Me.igReaching.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.igReaching.Location = New System.Drawing.Point(3, 3)
        Me.igReaching.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.igReaching.Name = "igReaching"
        Me.igReaching.SelCellsBackColorNoFocus = System.Drawing.SystemColors.Highlight
        Me.igReaching.SelCellsForeColorNoFocus = System.Drawing.SystemColors.HighlightText
        Me.igReaching.Size = New System.Drawing.Size(1164, 443)
        Me.igReaching.TabIndex = 187
        'tabDownwind
        Me.tabDownwind.Controls.Add(Me.igDownwind)
        Me.tabDownwind.Location = New System.Drawing.Point(4, 22)
        Me.tabDownwind.Name = "tabDownwind"
        Me.tabDownwind.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDownwind.Size = New System.Drawing.Size(1170, 449)
        Me.tabDownwind.TabIndex = 3
        Me.tabDownwind.Text = "Downwind Projects"
        Me.tabDownwind.UseVisualStyleBackColor = True
        'igDownwind
        Me.igDownwind.DefaultAutoGroupRow.Height = 20
        Me.igDownwind.DefaultRow.Height = 20
        Me.igDownwind.DefaultRow.NormalCellHeight = 20
        Me.igDownwind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.igDownwind.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.igDownwind.Location = New System.Drawing.Point(3, 3)
        Me.igDownwind.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.igDownwind.Name = "igDownwind"
        Me.igDownwind.SelCellsBackColorNoFocus = System.Drawing.SystemColors.Highlight
        Me.igDownwind.SelCellsForeColorNoFocus = System.Drawing.SystemColors.HighlightText
        Me.igDownwind.Size = New System.Drawing.Size(1164, 443)
        Me.igDownwind.TabIndex = 187
        'SailImageList
        Me.SailImageList.ImageStream = CType(resources.GetObject("iml32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SailImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.SailImageList.Images.SetKeyName(0, "")
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.rdbWind_True)
        Me.GroupBox1.Controls.Add(Me.rdbWind_App)
        Me.GroupBox1.Location = New System.Drawing.Point(129, 135)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 62)
        Me.GroupBox1.TabIndex = 213
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Windspeeds computed from"
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.rdbHull_MonoCantKeel)
        Me.GroupBox2.Controls.Add(Me.rdbHull_Mono)
        Me.GroupBox2.Controls.Add(Me.rdbHull_Tri)
        Me.GroupBox2.Controls.Add(Me.rdbHull_Cat)
        Me.GroupBox2.Location = New System.Drawing.Point(367, 135)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(574, 62)
        Me.GroupBox2.TabIndex = 214
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Hull Type"
        'dlgRenraNexWizard
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1178, 730)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlOptions)
        Me.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "dlgRenraNexWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sail Settings and Measurements"
        CType(Me.igUpwindReef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxMenuGrid.ResumeLayout(False)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNeedsApply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNeedsSaving, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNeedsLoadPolar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.tbcMain.ResumeLayout(False)
        Me.tabUpwind.ResumeLayout(False)
        CType(Me.igUpwind, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabReaching.ResumeLayout(False)
        CType(Me.igReaching, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDownwind.ResumeLayout(False)
        CType(Me.igDownwind, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
