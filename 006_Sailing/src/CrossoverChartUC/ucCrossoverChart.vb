' Declares the state of the ucCrossoverChart user control: National Instruments scatter graphs
' with their plots and axes for polar, true-wind and apparent-wind views, SandDock tabbed
' documents and dockable windows, a tree of groups and elements, a notes list, data-point filter
' controls, and print and file dialogs. Next to the controls sit flags, axis ranges, lookup and
' colour dictionaries, undo and redo stacks, public events and two native entry points. Every
' field is per instance and visible to all parts of the partial class. The Imports brings in
' DllImport and CallingConvention for the native declarations.
Imports System.Runtime.InteropServices

Namespace CrossoverChartUC
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Public Class ucCrossoverChart
        Inherits System.Windows.Forms.UserControl

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' WithEvents lets any part of this partial class attach handlers through Handles clauses.
        ''' Assigning a new object to such a field detaches those handlers from the old object and
        ''' attaches them to the new one. Friend makes the field reachable from the whole assembly,
        ''' unlike the Private fields further down.
        ''' </summary>
        Friend WithEvents toolTip As System.Windows.Forms.ToolTip
        Friend WithEvents saveFileDialog As System.Windows.Forms.SaveFileDialog
        Friend WithEvents openFileDialog As System.Windows.Forms.OpenFileDialog
        ''' <summary>
        ''' The polar view takes four fields: the graph, one scatter plot and its X and Y axes. Each
        ''' can be addressed directly rather than through the graph's collections.
        ''' </summary>
        Friend WithEvents polarGraph As NationalInstruments.UI.WindowsForms.ScatterGraph
        Friend WithEvents polarScatterPlot As NationalInstruments.UI.ScatterPlot
        Friend WithEvents polarXAxis As NationalInstruments.UI.XAxis
        Friend WithEvents polarYAxis As NationalInstruments.UI.YAxis
        ''' <summary>
        ''' The true-wind view repeats the polar pattern of graph, plot and two axes. Changes made
        ''' to one view's axes do not carry over to the other view.
        ''' </summary>
        Friend WithEvents trueWindGraph As NationalInstruments.UI.WindowsForms.ScatterGraph
        Friend WithEvents trueWindScatterPlot As NationalInstruments.UI.ScatterPlot
        Friend WithEvents trueWindXAxis As NationalInstruments.UI.XAxis
        Friend WithEvents trueWindYAxis As NationalInstruments.UI.YAxis
        Friend WithEvents messageTextBox As System.Windows.Forms.TextBox
        Friend WithEvents colourDialog As System.Windows.Forms.ColorDialog
        Friend WithEvents currentFolderTextBox As System.Windows.Forms.TextBox
        Friend WithEvents toolStripContainer As System.Windows.Forms.ToolStripContainer
        Friend WithEvents topToolStrip As System.Windows.Forms.ToolStrip
        ''' <summary>
        ''' Each pan, zoom and reset button is a separate ToolStripButton with its own Click event.
        ''' Handlers bind per button through WithEvents.
        ''' </summary>
        Friend WithEvents panUpButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents panDownButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents panLeftButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents panRightButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents zoomOutButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents resetScaleButton As System.Windows.Forms.ToolStripButton
        ''' <summary>
        ''' PageSetupDialog throws ArgumentException if it is shown with no Document, PageSettings
        ''' or PrinterSettings set. One of the PrintDocument fields below has to be assigned to it
        ''' first.
        ''' </summary>
        Friend WithEvents printPreviewDialog As System.Windows.Forms.PrintPreviewDialog
        Friend WithEvents pageSetupDialog As System.Windows.Forms.PageSetupDialog
        Friend WithEvents printDialog As System.Windows.Forms.PrintDialog
        ''' <summary>
        ''' The tree's nodes are TreeNode objects. Other fields in this class, such as activeGroup,
        ''' currentGroup and the Integer-keyed node dictionary, hold references to those same nodes.
        ''' </summary>
        Friend WithEvents elementsTree As System.Windows.Forms.TreeView
        Friend WithEvents groupContextMenu As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents deleteGroupMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents renameGroupMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents moveGroupDownMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents moveGroupUpMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents addElementMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents addLineMenuItem As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' Declared Private, unlike its Friend neighbours, so only this class can reach it.
        ''' WithEvents still binds its Click handlers the same way.
        ''' </summary>
        Private WithEvents saveGroupMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents elementsTextBox As System.Windows.Forms.TextBox
        Friend WithEvents liveViewWhatIfCheckBox As System.Windows.Forms.CheckBox
        Friend WithEvents liveViewNextMarkCheckBox As System.Windows.Forms.CheckBox
        Private WithEvents liveViewCurrentCheckBox As System.Windows.Forms.CheckBox
        ''' <summary>
        ''' A Windows Forms Timer raises Tick on the UI thread through the message loop, so Tick
        ''' handlers can touch controls without Invoke. A slow handler stalls the whole control, and
        ''' the timer does nothing until Enabled is set or Start is called.
        ''' </summary>
        Private WithEvents liveDataTimer As System.Windows.Forms.Timer
        ''' <summary>
        ''' These what-if boxes hold free text. Each value becomes a number only after parsing, so
        ''' blank or non-numeric entries must be expected wherever they are read.
        ''' </summary>
        Friend WithEvents whatIfHdgTextBox As System.Windows.Forms.TextBox
        Friend WithEvents whatIfTwsTextBox As System.Windows.Forms.TextBox
        Friend WithEvents whatIfTwdTextBox As System.Windows.Forms.TextBox
        Friend WithEvents whatIfTwdCheckBox As System.Windows.Forms.CheckBox
        Friend WithEvents whatIfTwsCheckBox As System.Windows.Forms.CheckBox
        ''' <summary>
        ''' Each PrintDocument raises its own PrintPage event, so the two documents can use separate
        ''' drawing handlers. Setting HasMorePages in a handler decides whether another page
        ''' follows.
        ''' </summary>
        Friend WithEvents printTrueWindDocument As System.Drawing.Printing.PrintDocument
        Friend WithEvents printPolarDocument As System.Drawing.Printing.PrintDocument
        ''' <summary>
        ''' List items refer to pictures in the image list by index or key. Removing or reordering
        ''' images changes which picture an index-based item shows.
        ''' </summary>
        Private WithEvents lvNotes As System.Windows.Forms.ListView
        Private WithEvents imlNoteImages As System.Windows.Forms.ImageList
        Private WithEvents ctxContextMenu As System.Windows.Forms.ContextMenuStrip
        Private WithEvents mnuAddNoteHere As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents ctxNotesListView As System.Windows.Forms.ContextMenuStrip
        Private WithEvents mnuAddNewNote_uc As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuShowAllNotes_uc As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuHideAllNotes_uc As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
        Private WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
        Private WithEvents tsbScale As System.Windows.Forms.ToolStripButton
        Private WithEvents mnuContext_NewElement As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuContext_NewLine As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents Label3 As System.Windows.Forms.Label
        Private WithEvents Label4 As System.Windows.Forms.Label
        ''' <summary>
        ''' The SandDock manager coordinates the dockable windows, tabbed documents and containers
        ''' declared after it. These are library types, and this class only keeps references to
        ''' them.
        ''' </summary>
        Private WithEvents sdmSandDockManager As TD.SandDock.SandDockManager
        Private WithEvents dckManualCurosr As TD.SandDock.DockableWindow
        Private WithEvents dckInfoPanel As TD.SandDock.DockableWindow
        Private WithEvents dckLines As TD.SandDock.DockableWindow
        Private WithEvents dckElements As TD.SandDock.DockableWindow
        Private WithEvents dckNotes As TD.SandDock.DockableWindow
        Private WithEvents tabTrueWind As TD.SandDock.TabbedDocument
        Private WithEvents tabAppWind As TD.SandDock.TabbedDocument
        Private WithEvents tabPolar As TD.SandDock.TabbedDocument
        Private WithEvents tabPersistent As TD.SandDock.TabbedDocument
        Private WithEvents mnuShowCursor As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents sndDocumentContainer As TD.SandDock.DocumentContainer
        Private WithEvents dckDataAnalysis As TD.SandDock.DockableWindow
        Private WithEvents mnuAddPrefixToNames_gp As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuAddSuffixToNames_gp As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents lblCursorBSP As System.Windows.Forms.Label
        Private WithEvents lblCursorBSP_lbl As System.Windows.Forms.Label
        Private WithEvents lblCursorAWA As System.Windows.Forms.Label
        Private WithEvents lblCursorAWA_lbl As System.Windows.Forms.Label
        Private WithEvents lblCursorAWS As System.Windows.Forms.Label
        Private WithEvents lblCursorAWS_lbl As System.Windows.Forms.Label
        ''' <summary>
        ''' A panel grouping Done, Undo and Cancel buttons. It sits alongside the new-shape result
        ''' flags and point array declared further down.
        ''' </summary>
        Private WithEvents pnlNewShape As System.Windows.Forms.Panel
        Private WithEvents btnNewShape_Done As System.Windows.Forms.Button
        Private WithEvents btnNewShape_Undo As System.Windows.Forms.Button
        Private WithEvents btnNewShape_Cancel As System.Windows.Forms.Button
        Private WithEvents txtOtherVarFileName As System.Windows.Forms.TextBox
        Private WithEvents lblCursorOther As System.Windows.Forms.Label
        Private WithEvents lblCursorOther_lbl As System.Windows.Forms.Label
        ''' <summary>
        ''' The apparent-wind graph has its own axes and plot, separate from the polar and true-wind
        ''' graphs.
        ''' </summary>
        Private WithEvents grAppWind As NationalInstruments.UI.WindowsForms.ScatterGraph
        Private WithEvents xAxisAppWind As NationalInstruments.UI.XAxis
        Private WithEvents yAxisAppWind As NationalInstruments.UI.YAxis
        Private WithEvents ScatterPlot3 As NationalInstruments.UI.ScatterPlot
        Private WithEvents lblCursorVMG As System.Windows.Forms.Label
        Private WithEvents lblCursorVMG_lbl As System.Windows.Forms.Label
        Private WithEvents DockContainer2 As TD.SandDock.DockContainer
        Private WithEvents txtXML_XOFilePath As System.Windows.Forms.TextBox
        Private WithEvents dckDataPoints As TD.SandDock.DockableWindow
        ''' <summary>
        ''' NumericUpDown.Value is a Decimal kept between Minimum and Maximum. Setting it outside
        ''' that range throws ArgumentOutOfRangeException, so a value from elsewhere must be clamped
        ''' before it is assigned.
        ''' </summary>
        Private WithEvents numDTP_PointSize As System.Windows.Forms.NumericUpDown
        Private WithEvents chkDTP_DatapointInfo As System.Windows.Forms.CheckBox
        ''' <summary>
        ''' A ComboBox reports SelectedIndex -1 and SelectedItem Nothing while nothing is chosen, so
        ''' code reading these filters must allow for that case.
        ''' </summary>
        Private WithEvents cboDTP_LabelBy As System.Windows.Forms.ComboBox
        Private WithEvents cboDTP_ColourBy As System.Windows.Forms.ComboBox
        Private WithEvents cboDTP_Tack As System.Windows.Forms.ComboBox
        Private WithEvents Label11 As System.Windows.Forms.Label
        Private WithEvents lblDTP_TackFilter As System.Windows.Forms.Label
        Private WithEvents Label12 As System.Windows.Forms.Label
        Private WithEvents Label15 As System.Windows.Forms.Label
        Private WithEvents btnDTP_RefreshDataPoints As System.Windows.Forms.Button
        Private WithEvents Label14 As System.Windows.Forms.Label
        Private WithEvents ctxMenu_DTP_Presets As System.Windows.Forms.ContextMenuStrip
        Private WithEvents btnDtp_UpdatePhases As System.Windows.Forms.Button
        Private WithEvents Label7 As System.Windows.Forms.Label
        ''' <summary>
        ''' The minimum and maximum up-down boxes are declared next to a RangeSlider and a ComboBox,
        ''' all under the same filter prefix.
        ''' </summary>
        Private WithEvents numDTP_FilterPerfMin As System.Windows.Forms.NumericUpDown
        Private WithEvents trbDTP_FilterMinMax As RangeSlider
        Private WithEvents Label1 As System.Windows.Forms.Label
        Private WithEvents numDTP_FilterPerfMax As System.Windows.Forms.NumericUpDown
        Private WithEvents cboDTP_FilterPerf As System.Windows.Forms.ComboBox
        Private WithEvents DockContainer1 As TD.SandDock.DockContainer
        Private WithEvents DockContainer3 As TD.SandDock.DockContainer
        ''' <summary>
        ''' A second Windows Forms Timer, also ticking on the UI thread. It is independent of
        ''' liveDataTimer, and each has its own interval and enabled state.
        ''' </summary>
        Private WithEvents tmrScreenShot As System.Windows.Forms.Timer
        Private WithEvents mnuAddNewElementToGroup_ As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuAddNewElementToGroup_FromCoord As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuAddNewLineToGroup_ As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuAddNewLineToGroup_FromCoord As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuContext_NewElement_ As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuContext_NewElement_FromCoord As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuContext_NewLine_ As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuContext_NewLine_FromCoord As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents dckPolarNumbers As TD.SandDock.DockableWindow
        Private WithEvents btnDTP_ColourScheme As System.Windows.Forms.Button
        Private WithEvents Label2 As System.Windows.Forms.Label
        Private WithEvents cboDTP_FontSize As System.Windows.Forms.ComboBox
        Private WithEvents txtExportToAdrena As System.Windows.Forms.TextBox
        Private WithEvents tsbRearrangeLabels As System.Windows.Forms.ToolStripButton
        Private WithEvents txtAwaLinesLabelPos As System.Windows.Forms.TextBox
        Private WithEvents txtAwsLinesLabelPos As System.Windows.Forms.TextBox
        Private WithEvents txtUpDnTrgLinesLabelPos As System.Windows.Forms.TextBox
        Private WithEvents tsAwaLinesVisible As System.Windows.Forms.ToolStripButton
        Private WithEvents tsAwsLinesVisible As System.Windows.Forms.ToolStripButton
        Private WithEvents tsUpDnTrgLinesVisible As System.Windows.Forms.ToolStripButton
        Private WithEvents chkDTP_IgnoreStaysail As System.Windows.Forms.CheckBox
        Private WithEvents iml16 As System.Windows.Forms.ImageList
        Private WithEvents tsLeftToolStrip As System.Windows.Forms.ToolStrip
        Private WithEvents tsbOptions As System.Windows.Forms.ToolStripButton
        Private WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
        Private WithEvents ctxMenuDatapoint As System.Windows.Forms.ContextMenuStrip
        Private WithEvents mnuDTP_Goto As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuDTP_FindPhaseInTable As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents txtLegendFontSize As System.Windows.Forms.TextBox
        Private WithEvents btnResetLegend As System.Windows.Forms.Button
        Private WithEvents mnuDTP_FilterPointOut As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents mnuDTP_DeletePoint As System.Windows.Forms.ToolStripMenuItem
        Private WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
        Private WithEvents tsRenraNex As System.Windows.Forms.ToolStripButton
        Private WithEvents tsViewAppGraph As System.Windows.Forms.ToolStripButton
        Private WithEvents tsbAutoScale As System.Windows.Forms.ToolStripButton
        Private WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
        Private WithEvents mnuAddUpdateInRenraNexProj_gp As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' An iGrid control from the TenTec grid library, held Private like the other late-added
        ''' controls.
        ''' </summary>
        Private WithEvents igPolarNumbers As TenTec.Windows.iGridLib.iGrid
        Private WithEvents tsbJsonToClipboard As System.Windows.Forms.ToolStripButton
        Private WithEvents txtDownSampleJsonGraph As System.Windows.Forms.TextBox
        Private WithEvents pnlCursorStats As System.Windows.Forms.Panel
        Private WithEvents gpCursor_RenraNex As System.Windows.Forms.GroupBox
        Private WithEvents btnCursor_RenraNex_targAppWind As System.Windows.Forms.Button
        Private WithEvents imlRenraNex As System.Windows.Forms.ImageList
        Private WithEvents pnlCursor_RenraNex As System.Windows.Forms.Panel

        ''' <summary>
        ''' From here on the fields are plain state rather than controls. Booleans start False,
        ''' numbers start at 0 and object references are Nothing until something assigns them.
        ''' </summary>
        Private isReady As Boolean
        Private captionText As String
        Private isDirty As Boolean
        Private isPlotting As Boolean
        ''' <summary>
        ''' Declared Public, so code outside the class can set it directly. No property or event
        ''' reports that change.
        ''' </summary>
        Public isDragging As Boolean
        ''' <summary>
        ''' The constant is an Integer, and VB's / operator always returns Double. For example,
        ''' HalfCircleDegrees / 4 gives 45.0 and HalfCircleDegrees / 7 gives about 25.714, while \
        ''' would truncate that to 25.
        ''' </summary>
        Private Const HalfCircleDegrees As Integer = 180
        ''' <summary>
        ''' 0.1 has no exact binary Double, so repeated steps drift. Adding it ten times to 0 gives
        ''' 0.9999999999999999, not 1.0, which means scale values reached by stepping should not be
        ''' compared with = .
        ''' </summary>
        Private Const ScaleIncrement As Double = 0.1
        Private lastFilePath As String
        Private lastFolderPath As String
        Private lastFileName As String
        ''' <summary>
        ''' Hashtable stores keys and values as Object, so reads need a cast. Reading a missing key
        ''' returns Nothing instead of throwing.
        ''' </summary>
        Private cachedValues As System.Collections.Hashtable
        Private pendingValues As System.Collections.Hashtable
        Private isLoaded As Boolean
        Private isEnabled As Boolean
        Private isSelecting As Boolean
        Private isZooming As Boolean
        Private isPanning As Boolean
        Private isRecording As Boolean
        Private isMarkerVisible As Boolean
        Private isGroupDirty As Boolean
        Private isEditing As Boolean
        Private isSaving As Boolean
        Private isPrinting As Boolean
        Private polarCursorPlot As NationalInstruments.UI.ScatterPlot
        Private isCursorActive As Boolean
        Private _hasUnsavedChanges As Boolean
        Private statusText As String
        Private bNewShapeResult As Boolean
        Private bNewShapeDrawingEnabled As Boolean
        ''' <summary>
        ''' The array stays Nothing until it is created or ReDim'd, so reading Length before then
        ''' throws NullReferenceException.
        ''' </summary>
        Private aNewShapeResultPts() As System.Drawing.PointF
        Private trueWindCursorPlot As NationalInstruments.UI.ScatterPlot
        Private appWindCursorPlot As NationalInstruments.UI.ScatterPlot
        Private selectedIndex As Integer
        Private _optionsForm As frmOptions
        ''' <summary>
        ''' Microsoft.VisualBasic.Collection is 1-based and its string keys ignore case. Adding a
        ''' key that already exists throws ArgumentException.
        ''' </summary>
        Private groupsCollection As Microsoft.VisualBasic.Collection
        Private linesCollection As Microsoft.VisualBasic.Collection
        Private elementsCollection As Microsoft.VisualBasic.Collection
        Private isNodeDragging As Boolean
        Private activeGroup As System.Windows.Forms.TreeNode
        Private dragSourceTree As System.Windows.Forms.TreeView
        ''' <summary>
        ''' A String-keyed Dictionary uses case-sensitive default comparison. Its indexer throws
        ''' KeyNotFoundException for a missing key, and Add throws ArgumentException for a
        ''' duplicate, so TryGetValue or ContainsKey guard lookups.
        ''' </summary>
        Private polarValues As System.Collections.Generic.Dictionary(Of String, Double)
        Private valuesByKey As System.Collections.Generic.Dictionary(Of String, Double)
        Private valueLookup As System.Collections.Generic.Dictionary(Of String, Double)
        Private elementsById As System.Collections.Generic.Dictionary(Of Integer, System.Windows.Forms.TreeNode)
        Private sortColumn As Integer
        Private sortColumnHeader As System.Windows.Forms.ColumnHeader
        Private isInitialised As Boolean
        Private isConnected As Boolean
        Private currentGroup As System.Windows.Forms.TreeNode
        Private isAutoScale As Boolean
        Private customDivision1 As NationalInstruments.UI.AxisCustomDivision
        Private customDivision2 As NationalInstruments.UI.AxisCustomDivision
        Private customDivision3 As NationalInstruments.UI.AxisCustomDivision
        Private customDivision4 As NationalInstruments.UI.AxisCustomDivision
        Private minAngle As Double
        Private maxAngle As Double
        ''' <summary>
        ''' A field of enum type starts as the enum member whose value is 0, not Nothing.
        ''' </summary>
        Private windMode As frmOptions.LiveDataSourceEnum
        ''' <summary>
        ''' These are non-generic stacks holding Object, last in first out. Pop or Peek on an empty
        ''' stack throws InvalidOperationException, so Count must be checked first.
        ''' </summary>
        Private _undoStack As System.Collections.Stack
        Private _redoStack As System.Collections.Stack
        Private isUndoing As Boolean
        Private xMin As Double
        Private xMax As Double
        Private yMin As Double
        Private yMax As Double
        ''' <summary>
        ''' Double keys match only on exact equality. A key stored as 0.1 + 0.2
        ''' (0.30000000000000004) is not found when looking up 0.3, so lookups must use values
        ''' computed the same way as the stored keys.
        ''' </summary>
        Private xIndexByValue As System.Collections.Generic.Dictionary(Of Double, Integer)
        Private yIndexByValue As System.Collections.Generic.Dictionary(Of Double, Integer)
        ''' <summary>
        ''' Two-dimensional arrays are Nothing until created. The bounds of each dimension come from
        ''' GetUpperBound(0) and GetUpperBound(1).
        ''' </summary>
        Private trueWindSource As Double(,)
        Private lastTrueWindData As Double(,)
        Private lastPolarData As Double(,)
        Private nextXMin As Double
        Private nextXMax As Double
        Private nextYMin As Double
        Private nextYMax As Double
        ''' <summary>
        ''' These next* fields repeat the minimum, maximum and index-dictionary set declared above
        ''' them. Each field of the set is a separate variable, so a change to one is not reflected
        ''' in its counterpart.
        ''' </summary>
        Private nextXIndexByValue As System.Collections.Generic.Dictionary(Of Double, Integer)
        Private nextYIndexByValue As System.Collections.Generic.Dictionary(Of Double, Integer)
        Private pendingMark As Double(,)
        Private xRange As NationalInstruments.UI.Range
        Private yRange As NationalInstruments.UI.Range
        Private groupIndexByName As System.Collections.Generic.Dictionary(Of String, Integer)
        Private lineIndexByName As System.Collections.Generic.Dictionary(Of String, Integer)
        Private lineCount As Integer
        Private scaleByName As System.Collections.Generic.Dictionary(Of String, Double)
        Private udpClient As RBSP.RBSPUdpClient
        Private angleStep As Double
        Private angleOffset As Double
        Private speedStep As Double
        Private speedMin As Double
        Private speedMax As Double
        Private isScaleLocked As Boolean
        Private radialStep As Double
        Private polarMaxRange As Double
        Private trueWindMaxRange As Double
        Private zeroOffset As Double
        Private fullCircleDegrees As Double
        ''' <summary>
        ''' MaxElements and MaxDataPoints are compile-time constants, so their values are copied
        ''' into every expression that uses them.
        ''' </summary>
        Private Const MaxElements As Integer = 120
        ''' <summary>
        ''' The List starts as Nothing and must be created with New before Add or Count is used.
        ''' </summary>
        Private elementsList As System.Collections.Generic.List(Of clCrossoverElementGr)
        Private selectedElement As Integer
        Private Const MaxDataPoints As Integer = 10000
        Public isOverlayVisible As Boolean
        Private isGridVisible As Boolean
        Private seriesNames As String()
        Private exportPath As String
        ''' <summary>
        ''' DllImport needs a constant string, which is why these library names are Const. Windows
        ''' looks for the library on the first call rather than when the control loads, so a missing
        ''' file raises DllNotFoundException only at that first call.
        ''' </summary>
        Private Const ShDfDllName As String = "ShDfW2.dll"
        Private Const ExpDllName As String = "ExpDLL.dll"
        ''' <summary>
        ''' Each event uses its own delegate type. In VB, RaiseEvent with no subscribed handler does
        ''' nothing, so no null check is needed before raising.
        ''' </summary>
        Public Event _graphUpdated As ScatterGraphHelper
        Public Event _cursorMoved As CursorMovedHandler
        Public Event _polarChanged As PolarChangedHandler
        Public Event _axisChanged As AxisHelper
        Public Event _rangeChanged As RangeHelper
        Public Event _configChanged As ColourHelper
        Public Event _fileOpened As ButtonHelper
        Public Event _fileSaved As FileSavedHandler
        Public Event _dockChanged As DockHelper
        Public Event _elementSelected As ElementSelectedHandler
        Public Event _lineSelected As CursorHelper
        Public Event _noteChanged As LabelHelper
        Public Event _validationFailed As DataPointHelper
        Public Event _zoomChanged As FilterHelper
        Public Event _selectionCleared As PhaseHelper
        Public Event _nodeAdded As GridHelper
        Public Event _nodeRemoved As NodeRemovedHandler
        Public Event _textEdited As ExportHelper
        Public Event _panelVisibilityChanged As PanelVisibilityChangedHandler
        Public Event _documentLoaded As DocumentLoadedHandler
        Public Event _documentSaved As DocumentSavedHandler
        Public Event _updateChecked As TimerHelper
        Public Event _schemaLoaded As SchemaLoadedHandler
        Public Event _styleApplied As JsonHelper
        Public Event _treeRefreshed As CaptureHelper
        Public Event _dragStarted As DragStartedHandler
        Public Event _dragEnded As DragEndedHandler
        Public Event _exportStarted As ExportStartedHandler
        Public Event _exportFinished As ConsoleHelper
        Public Event _importStarted As DataSourceHelper
        Public Event _importFinished As ImportFinishedHandler
        Public Event _navigated As NavigatedHandler
        Private isHighlighted As Boolean
        Private pointsCollection As Microsoft.VisualBasic.Collection
        Private hoverText As String
        Private seriesVisible As Boolean()
        ''' <summary>
        ''' Color is a structure, so a newly created Color array is filled with Color.Empty, whose
        ''' IsEmpty is True and alpha is 0. These arrays themselves stay Nothing until created.
        ''' </summary>
        Private selectedGroup As System.Drawing.Color()
        Private selectedLine As System.Drawing.Color()
        Private selectedMarker As System.Drawing.Color()
        Private isVisibleFlag As Boolean
        Private toolTipOwner As System.Drawing.Color()
        Private dragStartPoint As System.Drawing.Color()
        Private dragEndPoint As System.Drawing.Color()
        Private pendingSeries As System.Drawing.Color()
        Private pendingGroup As System.Drawing.Color()
        ''' <summary>
        ''' Like the other Double-keyed dictionaries, this one needs an exactly equal Double to find
        ''' a colour.
        ''' </summary>
        Private colourByValue As System.Collections.Generic.Dictionary(Of Double, System.Drawing.Color)
        Private colourSchemeNames As String()
        Private isColourSet As Boolean
        Private scaleMax As Double
        Private scaleMin As Double
        Private polarScaleMax As Double
        Private polarScaleMin As Double
        Private trueWindScaleMax As Double
        Private trueWindScaleMin As Double
        Private keyNames As String()
        Private labelKeys As String()
        Private colourKeys As String()
        Private tackKeys As String()
        Private filterKeys As String()
        Private phaseKeys As String()
        Private presetKeys As String()
        Private unitKeys As String()
        Private colourByName As System.Collections.Generic.Dictionary(Of String, System.Drawing.Color)
        Private colourByKey As System.Collections.Generic.Dictionary(Of String, System.Drawing.Color)
        Private markerColours As System.Collections.Generic.Dictionary(Of String, System.Drawing.Color)
        Private lineColours As System.Collections.Generic.Dictionary(Of String, System.Drawing.Color)
        Private colourById As System.Collections.Generic.Dictionary(Of Integer, System.Drawing.Color)
        Private elementColours As System.Collections.Generic.Dictionary(Of String, System.Drawing.Color)
        ''' <summary>
        ''' New DateTime array elements default to DateTime.MinValue, not Nothing.
        ''' </summary>
        Private timeStamps As DateTime()
        ''' <summary>
        ''' These four fields are typed as SandDock DockControl, so they can hold any of the
        ''' dockable windows or tabbed documents declared above.
        ''' </summary>
        Private _xoPageDim As TD.SandDock.DockControl
        Private _xoPageStats As TD.SandDock.DockControl
        Private _xoPageGraphs As TD.SandDock.DockControl
        Private _xoPageView As TD.SandDock.DockControl
        Public isTrueWindSelected As Boolean
        Private isPolarSelected As Boolean
        Private offsetX As Double
        Private offsetY As Double
        Private isZoomEnabled As Boolean
        Private isAutoRangeEnabled As Boolean
        ''' <summary>
        ''' A Long is 64 bits, so differences between two stored counts overflow only past about
        ''' 9.2e18, compared with about 2.1e9 for an Integer.
        ''' </summary>
        Private lastTickCount As Long

        ''' <summary>
        ''' The empty body is replaced by the native Usr_Read export, using the default Winapi
        ''' calling convention. The Integer goes in as 32 bits, and the ByRef Single is passed as a
        ''' pointer that the native side writes the value into. Because it is Public Shared, it can
        ''' be called without a control instance.
        ''' </summary>
        <DllImport(ShDfDllName, EntryPoint:="Usr_Read")>
        Public Shared Sub UsrRead(ByVal ordinal As Integer, ByRef value As Single)
        End Sub

        ''' <summary>
        ''' Calls the native GetExpVar with StdCall. The Short arguments travel as 16-bit values,
        ''' and the ByRef Double and Short are pointers the native code fills with the value and a
        ''' status. Because it is Private, only this class can call it.
        ''' </summary>
        <DllImport(ExpDllName, EntryPoint:="GetExpVar", CallingConvention:=CallingConvention.StdCall)>
        Private Shared Sub GetExpVar(ByVal ordinal As Short, ByRef value As Double, ByVal flags As Short, ByRef status As Short)
        End Sub
    End Class
End Namespace
