Namespace Sailing
Partial Class DataPointsControl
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
        elementCache = New ElementCacheItem(20) {}
        selectedIndex = -1
        groupsCollection = New Collection()
        linesCollection = New Collection()
        elementsCollection = New Collection()
        activeGroup = Nothing
        seriesByName = New Dictionary(Of String, PlotAnnotation)()
        polarMarkers = New Dictionary(Of String, Marker)()
        trueWindMarkers = New Dictionary(Of String, Marker)()
        polarValues = New Dictionary(Of String, Double)()
        markersByKey = New Dictionary(Of String, Marker)()
        valuesByKey = New Dictionary(Of String, Double)()
        markerLookup = New Dictionary(Of String, Marker)()
        valueLookup = New Dictionary(Of String, Double)()
        elementsById = New Dictionary(Of Integer, ElementGroup)()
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
        windMode = ViewSettingsState.None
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
        elementsList = New List(Of Element)()
        selectedElement = -1
        isOverlayVisible = False
        isGridVisible = False
        seriesNames = New String() {ResourceLoader.GetString(14429), ResourceLoader.GetString(14442), ResourceLoader.GetString(14548), ResourceLoader.GetString(14468), ResourceLoader.GetString(20391), ResourceLoader.GetString(37331)}
        markerByName = New Dictionary(Of String, GroupCacheItem)()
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
