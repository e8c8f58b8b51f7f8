Namespace CrossoverChartUC
Partial Class ucCrossoverChart
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        isReady = True
        captionText = ResourceLoader.GetString(45826)
        isDirty = False
        isPlotting = False
        isDragging = False
        cachedValues = New Hashtable()
        pendingValues = New Hashtable()
        isLoaded = False
        isEnabled = True
        isSelecting = False
        isZooming = False
        isPanning = False
        isRecording = False
        isMarkerVisible = False
        isGroupDirty = False
        isEditing = False
        isSaving = False
        isPrinting = False
        _hasUnsavedChanges = False
        statusText = ""
        elementCache = New CommonFilesNI.clCustomCursor(20) {}
        selectedIndex = -1
        groupsCollection = New Collection()
        linesCollection = New Collection()
        elementsCollection = New Collection()
        activeGroup = Nothing
        elementsByName = New Dictionary(Of String, clCrossoverElementGr)()
        linesByName = New Dictionary(Of String, clCrossoverLineGr)()
        trueWindMarkers = New Dictionary(Of String, clCrossoverLineGr)()
        polarValues = New Dictionary(Of String, Double)()
        markersByKey = New Dictionary(Of String, clCrossoverLineGr)()
        valuesByKey = New Dictionary(Of String, Double)()
        markerLookup = New Dictionary(Of String, clCrossoverLineGr)()
        valueLookup = New Dictionary(Of String, Double)()
        elementsById = New Dictionary(Of Integer, System.Windows.Forms.TreeNode)()
        isInitialised = False
        isConnected = False
        lastSample = Nothing
        lastPoint = Nothing
        lastMark = Nothing
        windSource = Nothing
        selectionHandler = Nothing
        currentSeries = Nothing
        isAutoScale = False
        minAngle = -1.0
        maxAngle = -1.0
        windMode = frmOptions.LiveDataSourceEnum.None
        _undoStack = New Stack()
        _redoStack = New Stack()
        isUndoing = False
        cBSPPolar = Nothing
        cAWSPolar = Nothing
        cAWAPolar = Nothing
        polarSource = Nothing
        trueWindSource = Nothing
        lastTrueWindData = Nothing
        lastPolarData = Nothing
        cPolar_OV = Nothing
        pendingMark = Nothing
        groupIndexByName = New Dictionary(Of String, Integer)()
        lineIndexByName = New Dictionary(Of String, Integer)()
        scaleByName = New Dictionary(Of String, Double)()
        angleStep = 10.0
        angleOffset = 45.0
        isScaleLocked = False
        radialStep = 15.0
        polarMaxRange = 80.0
        trueWindMaxRange = 80.0
        zeroOffset = 0.0
        fullCircleDegrees = 320.0
        elementsList = New List(Of clCrossoverElementGr)()
        selectedElement = -1
        isOverlayVisible = False
        isGridVisible = False
        seriesNames = New String() {ResourceLoader.GetString(14429), ResourceLoader.GetString(14442), ResourceLoader.GetString(14548), ResourceLoader.GetString(14468), ResourceLoader.GetString(20391), ResourceLoader.GetString(37331)}
        notesById = New Dictionary(Of String, clCrossoverNote)()
        isHighlighted = False
        pointsCollection = New Collection()
        hoverElement = Nothing
        hoverText = ""
        selectedGroup = Nothing
        selectedLine = Nothing
        selectedMarker = Nothing
        isVisibleFlag = True
        toolTipOwner = Nothing
        dragStartPoint = Nothing
        dragEndPoint = Nothing
        pendingSeries = Nothing
        pendingGroup = Nothing
        colourByValue = New Dictionary(Of Double, Color)()
        isColourSet = False
        scaleMax = 500.0
        scaleMin = -500.0
        polarScaleMax = 500.0
        polarScaleMin = -500.0
        trueWindScaleMax = 500.0
        trueWindScaleMin = -500.0
        keyNames = New String() {ResourceLoader.GetString(14169), ResourceLoader.GetString(14429), ResourceLoader.GetString(14442), ResourceLoader.GetString(14451), ResourceLoader.GetString(14468), ResourceLoader.GetString(20391), ResourceLoader.GetString(14548), ResourceLoader.GetString(14500)}
        colourByName = New Dictionary(Of String, Color)()
        colourByKey = New Dictionary(Of String, Color)()
        markerColours = New Dictionary(Of String, Color)()
        lineColours = New Dictionary(Of String, Color)()
        colourById = New Dictionary(Of Integer, Color)()
        elementColours = New Dictionary(Of String, Color)()
        isTrueWindSelected = False
        isPolarSelected = True
        offsetX = 0.0
        offsetY = 0.0
        isZoomEnabled = True
        isAutoRangeEnabled = True
        lastTickCount = 0L
        InitializeComponent()
    End Sub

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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.dlgPickColour = New System.Windows.Forms.ColorDialog()
        Me.ppdPrintPreviewDialog = New System.Windows.Forms.PrintPreviewDialog()
        Me.psdPageSetupDialog = New System.Windows.Forms.PageSetupDialog()
        Me.prdPrintDialog = New System.Windows.Forms.PrintDialog()
        Me.pdPrintTrueWind = New System.Drawing.Printing.PrintDocument()
        Me.pdPrintPolar = New System.Drawing.Printing.PrintDocument()
        Me.pdPrintAppWind = New System.Drawing.Printing.PrintDocument()
        Me.tmrLiveData = New System.Windows.Forms.Timer(Me.components)
        Me.tmrScreenShot = New System.Windows.Forms.Timer(Me.components)
        Me.imlNoteImages = New System.Windows.Forms.ImageList(Me.components)
        Me.imlNoteImages.Images.Add(My.Resources.letter)
        '
        'The three graphs: true wind (TWA across, TWS up), polar (TWS as radius) and apparent wind
        '
        Me.grTrueWind = New NationalInstruments.UI.WindowsForms.ScatterGraph()
        Me.ScatterPlot2 = New NationalInstruments.UI.ScatterPlot()
        Me.xAxisTrueWind = Me.grTrueWind.XAxes(0)
        Me.yAxisTrueWind = Me.grTrueWind.YAxes(0)
        Me.xAxisTrueWind.Range = New NationalInstruments.UI.Range(0, 180)
        Me.yAxisTrueWind.Range = New NationalInstruments.UI.Range(0, 30)
        Me.grTrueWind.Plots.Add(Me.ScatterPlot2)
        Me.grTrueWind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grPolar = New NationalInstruments.UI.WindowsForms.ScatterGraph()
        Me.ScatterPlot1 = New NationalInstruments.UI.ScatterPlot()
        Me.xAxisPolar = Me.grPolar.XAxes(0)
        Me.yAxisPolar = Me.grPolar.YAxes(0)
        Me.xAxisPolar.Range = New NationalInstruments.UI.Range(0, 30)
        Me.yAxisPolar.Range = New NationalInstruments.UI.Range(-30, 30)
        Me.grPolar.Plots.Add(Me.ScatterPlot1)
        Me.grPolar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grAppWind = New NationalInstruments.UI.WindowsForms.ScatterGraph()
        Me.ScatterPlot3 = New NationalInstruments.UI.ScatterPlot()
        Me.xAxisAppWind = Me.grAppWind.XAxes(0)
        Me.yAxisAppWind = Me.grAppWind.YAxes(0)
        Me.xAxisAppWind.Range = New NationalInstruments.UI.Range(0, 180)
        Me.yAxisAppWind.Range = New NationalInstruments.UI.Range(0, 40)
        Me.grAppWind.Plots.Add(Me.ScatterPlot3)
        Me.grAppWind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grTrueWind.PlotAreaColor = System.Drawing.Color.White
        Me.grPolar.PlotAreaColor = System.Drawing.Color.White
        Me.grAppWind.PlotAreaColor = System.Drawing.Color.White
        Me.annBckGrdImg = New NationalInstruments.UI.XYPointAnnotation()
        '
        'Documents: one tab per graph
        '
        Me.sdmSandDockManager = New TD.SandDock.SandDockManager()
        Me.sndDocumentContainer = New TD.SandDock.DocumentContainer()
        Me.sndDocumentContainer.Manager = Me.sdmSandDockManager
        Me.sndDocumentContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabTrueWind = New TD.SandDock.TabbedDocument()
        Me.tabTrueWind.Text = "True Wind"
        Me.tabTrueWind.Controls.Add(Me.grTrueWind)
        Me.tabPolar = New TD.SandDock.TabbedDocument()
        Me.tabPolar.Text = "Polar"
        Me.tabPolar.Controls.Add(Me.grPolar)
        Me.tabAppWind = New TD.SandDock.TabbedDocument()
        Me.tabAppWind.Text = "Apparent Wind"
        Me.tabAppWind.Controls.Add(Me.grAppWind)
        Me.sndDocumentContainer.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.tabTrueWind, Me.tabPolar, Me.tabAppWind})
        '
        'Left dock: elements, lines, notes, polar values, data analysis, data points
        '
        Me.DockContainer1 = New TD.SandDock.DockContainer()
        Me.DockContainer1.Manager = Me.sdmSandDockManager
        Me.DockContainer1.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockContainer1.Width = 230
        Me.tvElements = New System.Windows.Forms.TreeView()
        Me.tvElements.CheckBoxes = True
        Me.tvElements.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dckElements = New TD.SandDock.DockableWindow()
        Me.dckElements.Text = "Elements"
        Me.dckElements.Controls.Add(Me.tvElements)
        Me.tvLines = New System.Windows.Forms.TreeView()
        Me.tvLines.CheckBoxes = True
        Me.tvLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dckLines = New TD.SandDock.DockableWindow()
        Me.dckLines.Text = "Lines"
        Me.dckLines.Controls.Add(Me.tvLines)
        Me.lvNotes = New System.Windows.Forms.ListView()
        Me.lvNotes.View = System.Windows.Forms.View.Details
        Me.lvNotes.CheckBoxes = True
        Me.lvNotes.SmallImageList = Me.imlNoteImages
        Me.lvNotes.Columns.Add("Comments", 100)
        Me.lvNotes.Columns.Add("TWA", 40)
        Me.lvNotes.Columns.Add("TWS", 40)
        Me.lvNotes.Columns.Add("Date", 90)
        Me.lvNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dckNotes = New TD.SandDock.DockableWindow()
        Me.dckNotes.Text = "Notes"
        Me.dckNotes.Controls.Add(Me.lvNotes)
        Me.igPolarNumbers = New TenTec.Windows.iGridLib.iGrid()
        Me.igPolarNumbers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dckPolarNumbers = New TD.SandDock.DockableWindow()
        Me.dckPolarNumbers.Text = "Polar Values"
        Me.dckPolarNumbers.Controls.Add(Me.igPolarNumbers)
        Me.DataAnalysisView = New SailSettingsPanel()
        Me.DataAnalysisView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dckDataAnalysis = New TD.SandDock.DockableWindow()
        Me.dckDataAnalysis.Text = "Data Analysis"
        Me.dckDataAnalysis.Controls.Add(Me.DataAnalysisView)
        Me.DockContainer1.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.dckElements, Me.dckLines, Me.dckNotes})
        '
        'Right dock: file and live-data information, manual cursor
        '
        Me.DockContainer2 = New TD.SandDock.DockContainer()
        Me.DockContainer2.Manager = Me.sdmSandDockManager
        Me.DockContainer2.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockContainer2.Width = 220
        Me.dckInfoPanel = New TD.SandDock.DockableWindow()
        Me.dckInfoPanel.Text = "Info"
        Me.txtXML_XOFilePath = New System.Windows.Forms.TextBox()
        Me.txtCurFolder = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.txtElements = New System.Windows.Forms.TextBox()
        Me.txtTrackHistory = New System.Windows.Forms.TextBox()
        Me.txtOtherVarFileName = New System.Windows.Forms.TextBox()
        Me.chkLiveViewCurrent = New System.Windows.Forms.CheckBox()
        Me.chkLiveViewCurrent.Text = "Current"
        Me.chkLiveViewNextMark = New System.Windows.Forms.CheckBox()
        Me.chkLiveViewNextMark.Text = "Next mark"
        Me.chkLiveViewWhatIf = New System.Windows.Forms.CheckBox()
        Me.chkLiveViewWhatIf.Text = "What-If"
        Me.chkWhatIfTWS = New System.Windows.Forms.CheckBox()
        Me.chkWhatIfTWS.Text = "TWS"
        Me.chkWhatIfTWD = New System.Windows.Forms.CheckBox()
        Me.chkWhatIfTWD.Text = "TWD"
        Me.txtWhatIfTWS = New System.Windows.Forms.TextBox()
        Me.txtWhatIfTWD = New System.Windows.Forms.TextBox()
        Me.txtWhatIfHDG = New System.Windows.Forms.TextBox()
        Me.chkTV = New System.Windows.Forms.CheckBox()
        Dim infoControls() As System.Windows.Forms.Control = {Me.txtXML_XOFilePath, Me.txtCurFolder, Me.txtUserName, Me.txtOtherVarFileName, Me.txtMessage, Me.chkLiveViewCurrent,
            Me.chkLiveViewNextMark, Me.chkLiveViewWhatIf, Me.chkWhatIfTWS, Me.txtWhatIfTWS, Me.chkWhatIfTWD, Me.txtWhatIfTWD, Me.txtWhatIfHDG}
        For i As Integer = 0 To infoControls.Length - 1
            infoControls(i).Location = New System.Drawing.Point(5, 5 + i * 26)
            infoControls(i).Width = 200
            Me.dckInfoPanel.Controls.Add(infoControls(i))
        Next
        Me.txtXML_XOFilePath.ReadOnly = True
        Me.txtCurFolder.ReadOnly = True
        Me.txtOtherVarFileName.ReadOnly = True
        Me.dckManualCurosr = New TD.SandDock.DockableWindow()
        Me.dckManualCurosr.Text = "Cursor"
        Me.numCursorTWS = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.numCursorTWS.Location = New System.Drawing.Point(5, 5)
        Me.numCursorTWA = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.numCursorTWA.Location = New System.Drawing.Point(5, 31)
        Me.dckManualCurosr.Controls.Add(Me.numCursorTWS)
        Me.dckManualCurosr.Controls.Add(Me.numCursorTWA)
        Me.DockContainer2.TabPages.Add(Me.dckInfoPanel)
        '
        'Graph menu (new element or line, drawn or from coordinates, note here) and notes list menu
        '
        Me.ctxContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuContext_NewElement = New System.Windows.Forms.ToolStripMenuItem("New element")
        Me.mnuContext_NewElement_ = New System.Windows.Forms.ToolStripMenuItem("Draw")
        Me.mnuContext_NewElement_FromCoord = New System.Windows.Forms.ToolStripMenuItem("From coordinates")
        Me.mnuContext_NewElement.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContext_NewElement_, Me.mnuContext_NewElement_FromCoord})
        Me.mnuContext_NewLine = New System.Windows.Forms.ToolStripMenuItem("New line")
        Me.mnuContext_NewLine_ = New System.Windows.Forms.ToolStripMenuItem("Draw")
        Me.mnuContext_NewLine_FromCoord = New System.Windows.Forms.ToolStripMenuItem("From coordinates")
        Me.mnuContext_NewLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContext_NewLine_, Me.mnuContext_NewLine_FromCoord})
        Me.mnuAddNoteHere = New System.Windows.Forms.ToolStripMenuItem("Add note here")
        Me.ctxContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContext_NewElement, Me.mnuContext_NewLine, Me.mnuAddNoteHere})
        Me.ctxNotesListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddNewNote_uc = New System.Windows.Forms.ToolStripMenuItem("New note")
        Me.mnuShowAllNotes_uc = New System.Windows.Forms.ToolStripMenuItem("Show all")
        Me.mnuHideAllNotes_uc = New System.Windows.Forms.ToolStripMenuItem("Hide all")
        Me.ctxNotesListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddNewNote_uc, Me.mnuShowAllNotes_uc, Me.mnuHideAllNotes_uc})
        Me.lvNotes.ContextMenuStrip = Me.ctxNotesListView
        '
        'New shape: click points on the true-wind graph, then Done
        '
        Me.pnlNewShape = New System.Windows.Forms.Panel()
        Me.btnNewShape_Done = New System.Windows.Forms.Button()
        Me.btnNewShape_Done.Text = "Done"
        Me.btnNewShape_Undo = New System.Windows.Forms.Button()
        Me.btnNewShape_Undo.Text = "Undo point"
        Me.btnNewShape_Cancel = New System.Windows.Forms.Button()
        Me.btnNewShape_Cancel.Text = "Cancel"
        Me.btnNewShape_Done.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNewShape_Undo.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNewShape_Cancel.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlNewShape.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnNewShape_Cancel, Me.btnNewShape_Undo, Me.btnNewShape_Done})
        Me.pnlNewShape.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlNewShape.Height = 28
        Me.pnlNewShape.Visible = False
        '
        'Tool strip: pan, zoom, scale, control points, cursor, RenraNex
        '
        Me.tscToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.tsTopToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnPanUp = New System.Windows.Forms.ToolStripButton("Up")
        Me.btnPanDown = New System.Windows.Forms.ToolStripButton("Down")
        Me.btnPanLeft = New System.Windows.Forms.ToolStripButton("Left")
        Me.btnPanRight = New System.Windows.Forms.ToolStripButton("Right")
        Me.btnZoomIn = New System.Windows.Forms.ToolStripButton("Zoom in")
        Me.btnZoomOut = New System.Windows.Forms.ToolStripButton("Zoom out")
        Me.btnResetScale = New System.Windows.Forms.ToolStripButton("Reset scale")
        Me.tsbScale = New System.Windows.Forms.ToolStripButton("Scale")
        Me.tsbLinesFromTable = New System.Windows.Forms.ToolStripButton("Lines from table")
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbShowControlPoints = New System.Windows.Forms.ToolStripButton("Control points")
        Me.tsbShowControlPoints.CheckOnClick = True
        Me.tsbManualCursorVisible = New System.Windows.Forms.ToolStripButton("Cursor")
        Me.tsbManualCursorVisible.CheckOnClick = True
        Me.tsSepRenraNex = New System.Windows.Forms.ToolStripSeparator()
        Me.tsRenraNex = New System.Windows.Forms.ToolStripButton("RenraNex")
        Me.tsRenraNex.Visible = False
        Me.tsTopToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPanUp, Me.btnPanDown, Me.btnPanLeft, Me.btnPanRight,
            Me.btnZoomIn, Me.btnZoomOut, Me.btnResetScale, Me.tsbScale, Me.ToolStripSeparator1, Me.tsbShowControlPoints, Me.tsbManualCursorVisible, Me.tsbLinesFromTable,
            Me.tsSepRenraNex, Me.tsRenraNex})
        Me.tscToolStripContainer.TopToolStripPanel.Controls.Add(Me.tsTopToolStrip)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.sndDocumentContainer)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.pnlNewShape)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.DockContainer1)
        Me.tscToolStripContainer.ContentPanel.Controls.Add(Me.DockContainer2)
        Me.tscToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ucCrossoverChart
        '
        Me.Controls.Add(Me.tscToolStripContainer)
        Me.Size = New System.Drawing.Size(1000, 650)
    End Sub

    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents grPolar As NationalInstruments.UI.WindowsForms.ScatterGraph
    Friend WithEvents ScatterPlot1 As NationalInstruments.UI.ScatterPlot
    Friend WithEvents xAxisPolar As NationalInstruments.UI.XAxis
    Friend WithEvents yAxisPolar As NationalInstruments.UI.YAxis
    Friend WithEvents grTrueWind As NationalInstruments.UI.WindowsForms.ScatterGraph
    Friend WithEvents ScatterPlot2 As NationalInstruments.UI.ScatterPlot
    Friend WithEvents xAxisTrueWind As NationalInstruments.UI.XAxis
    Friend WithEvents yAxisTrueWind As NationalInstruments.UI.YAxis
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents dlgPickColour As System.Windows.Forms.ColorDialog
    Friend WithEvents txtCurFolder As System.Windows.Forms.TextBox
    Friend WithEvents tscToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsTopToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPanUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPanDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPanLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPanRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnResetScale As System.Windows.Forms.ToolStripButton
    Friend WithEvents ppdPrintPreviewDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents psdPageSetupDialog As System.Windows.Forms.PageSetupDialog
    Friend WithEvents prdPrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents tvElements As System.Windows.Forms.TreeView
    Friend WithEvents ctxMenuGroup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDeleteGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRenameGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveGroupDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveGroupUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddNewElementToGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddNewLineToGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtElements As System.Windows.Forms.TextBox
    Friend WithEvents chkLiveViewWhatIf As System.Windows.Forms.CheckBox
    Friend WithEvents chkLiveViewNextMark As System.Windows.Forms.CheckBox
    Friend WithEvents chkLiveViewCurrent As System.Windows.Forms.CheckBox
    Friend WithEvents tmrLiveData As System.Windows.Forms.Timer
    Friend WithEvents txtWhatIfHDG As System.Windows.Forms.TextBox
    Friend WithEvents txtWhatIfTWS As System.Windows.Forms.TextBox
    Friend WithEvents txtWhatIfTWD As System.Windows.Forms.TextBox
    Friend WithEvents chkWhatIfTWD As System.Windows.Forms.CheckBox
    Friend WithEvents chkWhatIfTWS As System.Windows.Forms.CheckBox
    Friend WithEvents pdPrintTrueWind As System.Drawing.Printing.PrintDocument
    Friend WithEvents pdPrintPolar As System.Drawing.Printing.PrintDocument
End Class
End Namespace
