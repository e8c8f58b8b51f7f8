Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel

Namespace CrossoverChartUC
Partial Public Class ucCrossoverChart

#Region "Events the host window handles"
    Public Event evBringMeToFront()
    ''' <summary>
    ''' Raised by the UserCursorVisible setter after it has shown or closed the manual-cursor panel,
    ''' carrying the new visibility.
    ''' </summary>
    Public Event evUserCursorVisibleChanged(ByVal bVisible As Boolean)
    Public Event evRequestCloseApplication()
    ''' <summary>
    ''' Raised with ready-made text by the true-wind graph's MouseMove and by each live-data tick.
    ''' Each figure already carries its unit, and a figure that can't be computed reads "n/a".
    ''' </summary>
    Public Event evUpdateNumbersLabelStrip(ByVal sTWS As String, ByVal sTWA As String, ByVal sBSP As String, ByVal sSTW As String,
                                           ByVal sAWA As String, ByVal sAWS As String, ByVal sOther As String)
    ''' <summary>
    ''' The three live-view events are raised by their Live_View setters after UpdateLiveView has
    ''' started or stopped the live link.
    ''' </summary>
    Public Event evLiveViewCurrentChanged(ByVal bChecked As Boolean)
    Public Event evLiveViewNextMarkChanged(ByVal bChecked As Boolean)
    Public Event evLiveViewWhatIfChanged(ByVal bChecked As Boolean)
    ''' <summary>
    ''' Raised by LoadPolarFromFile once the new polar is read, given to the shapes and drawn. A
    ''' failed read raises nothing.
    ''' </summary>
    Public Event PolarLoaded(ByVal PolarFilePath As String, ByVal PolarType As PolarFileFormatEnum)
    Public Event PolarCleared()
    ''' <summary>
    ''' Raised when the Options form is hidden, whether or not its values were applied, and also
    ''' when it is closed.
    ''' </summary>
    Public Event OptionsWindowClosed()
    ''' <summary>
    ''' evDisableAllMenus is raised when drawing of a new shape starts. evEnableAllMenus is raised
    ''' when the drawing ends by Done or Cancel.
    ''' </summary>
    Public Event evDisableAllMenus()
    Public Event evEnableAllMenus()
    Public Event evShowToolStripProgressBar(ByVal bVisible As Boolean)
    ''' <summary>
    ''' Raised with the path whenever CurrentXMLFilePath is set, including to an empty path on
    ''' close, and whenever a shape or note reports a change.
    ''' </summary>
    Public Event evUpdateTitle(ByVal XMLFilePath As String)
    ''' <summary>
    ''' Raised after a successful save and after a chart file has been read.
    ''' </summary>
    Public Event evAddToRecentFiles(ByVal XMLFilePath As String)
    Public Event evAllowCreateNew(ByVal bEnable As Boolean)
    Public Event evAllowViewElementsLinesMenu(ByVal bEnable As Boolean)
    Public Event RenraNexProject()
    Public Event evAddUpdateInRenraNexProject(ByVal XMLFilePath As String)
    Public Event UploadTargetAwaAwsToRenraNexProject(ByVal AwaValue As Double, ByVal AwsValue As Double)
    ''' <summary>
    ''' The handlers that RegisterElement and RegisterLine attach raise it with the shape's name and
    ''' Nothing as the style.
    ''' </summary>
    Public Event RenraNexProjectShapeOrLineStyleChanged(ByVal ShapeOrLineID As String, ByVal NewShapeOrLine As clShapeOrLineStyle)
#End Region

#Region "Delegate types of the events declared under other names"
    ' The control's files also declare its events under other names (SelectionChanged, _cursorMoved, ...);
    ' nothing raises or handles those, so their delegate types carry no arguments.
    Public Delegate Sub AxisHelper()
    Public Delegate Sub ButtonHelper()
    Public Delegate Sub CaptureHelper()
    Public Delegate Sub ColourHelper()
    Public Delegate Sub ColumnResizedHandler()
    Public Delegate Sub ConsoleHelper()
    Public Delegate Sub CursorHelper()
    Public Delegate Sub CursorMovedHandler()
    Public Delegate Sub DataPointHelper()
    Public Delegate Sub DataSourceHelper()
    Public Delegate Sub DockHelper()
    Public Delegate Sub DocumentLoadedHandler()
    Public Delegate Sub DocumentSavedHandler()
    Public Delegate Sub DragEndedHandler()
    Public Delegate Sub DragStartedHandler()
    Public Delegate Sub ElementSelectedHandler()
    Public Delegate Sub ExportHelper()
    Public Delegate Sub ExportStartedHandler()
    Public Delegate Sub FileSavedHandler()
    Public Delegate Sub FilterHelper()
    Public Delegate Sub GridHelper()
    Public Delegate Sub ImportFinishedHandler()
    Public Delegate Sub JsonHelper()
    Public Delegate Sub LabelHelper()
    Public Delegate Sub NavigatedHandler()
    Public Delegate Sub NodeRemovedHandler()
    Public Delegate Sub PanelVisibilityChangedHandler()
    Public Delegate Sub PhaseHelper()
    Public Delegate Sub PolarChangedHandler()
    Public Delegate Sub ProgressUpdatedHandler()
    Public Delegate Sub RangeHelper()
    Public Delegate Sub ScatterGraphHelper()
    Public Delegate Sub SchemaLoadedHandler()
    Public Delegate Sub ThemeChangedHandler()
    Public Delegate Sub TimerHelper()
#End Region

End Class
End Namespace
