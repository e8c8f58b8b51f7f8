' Holds the charting state of a crossover element: three scatter graphs, a Bezier curve plot for
' each, per-graph control-point and label cursors, drawing style and curve settings, plus context
' menus and request events. The element uses the menus and events to ask its host to delete,
' rename, relabel or show properties. Option Strict Off lets this partial class use late binding
' and implicit narrowing conversions.
Option Strict Off
Option Explicit On

Imports NationalInstruments.UI
Imports System.Windows.Forms
Imports NationalInstruments.UI.WindowsForms
Imports System.Drawing.Drawing2D
Imports CommonFilesUtil
Imports CommonFilesNI
Imports CommonFilesPerf

Namespace CrossoverChartUC
    Partial Public Class clCrossoverElementGr
        Inherits clCrossoverElement


        'Member Variables 'Graphs

        Public grTrueWind As ScatterGraph
        Public grPolar As ScatterGraph
        Public grAppWind As ScatterGraph

        Public Polar As JalneRel.clPolar

        Public bXisTWA As Boolean

        Private eh As clErrorHandling

        Private bDisplaySailAreaInName As Boolean
        Private bRenraNex As Boolean

        ''' <summary>
        ''' Each suffix has its own array, so control points on one graph can be added or removed
        ''' without resizing the others.
        ''' </summary>
        Private curCtrlPt_T() As clCustomCursor
        Private curCtrlPt_A() As clCustomCursor
        Private curCtrlPt_P() As clCustomCursor
        Private curSelectedCtrlPt As clCustomCursor 'Holds Selected Pointer to Control Point Objects

        ''Bezier Line Series
        Public pltBezierPlot_T As clCustomScatterPlot_MouseOverPtLabels
        Public pltBezierPlot_P As clCustomScatterPlot_MouseOverPtLabels
        Public pltBezierPlot_A As clCustomScatterPlot_MouseOverPtLabels
        ''' <summary>
        ''' Only the _T suffix has a shadow plot.
        ''' </summary>
        Public pltBezierShadowPlot_T As clCustomScatterPlot_MouseOverPtLabels


        'Control Point Labels
        Private WithEvents curLabel_T As clCustomCursor
        Private WithEvents curLabel_P As clCustomCursor
        Private WithEvents curLabel_A As clCustomCursor

        Private bHighlighted As Boolean

        ''' <summary>
        ''' Both linewidth_ and fontsize_ are Single, because an untyped name in a VB declaration
        ''' list takes the type of the next As clause; shapeopacity_ alone is Integer.
        ''' </summary>
        Private shapeopacity_ As Integer, linewidth_, fontsize_ As Single
        Private spShapePattern As FillStyle
        Private lnLinePattern As LineStyle

        Private bReenter_ShowCtrlPoints As Boolean

        Private NumPtsInCurve As Integer

        'Tension Factor
        Private tension As Double

        'Control Point Labels
        Private strControlPointLabels() As String
        Private fntControlPointLabels() As Font
        Private colControlPointLabels() As Color


        'Status variables that record what [kind of] transformation we are doing, so that we can calculate the incremental change in the 
        ' event handers of the different buttons (sail area, half form, etc.)
        Private BeforeTransformInitState As modCrossoverChartUtilities.clCrossoverObjectState
        Private BeforeStretchRotateState As modCrossoverChartUtilities.clCrossoverObjectState

        ''' <summary>
        ''' With WithEvents, any Handles clause on these menu fields moves from the old menu object
        ''' to the new one whenever the field is reassigned.
        ''' </summary>
        Public WithEvents ctxMenuBezierControlPoint As ContextMenu
        Public WithEvents mnuVisible As MenuItem
        Public WithEvents mnuShowCtrlPoints As MenuItem
        Public WithEvents mnuDeleteBezierControlPoint As MenuItem
        Public WithEvents mnuAddBezierControlPoint As MenuItem
        Public WithEvents ctxMenuMain As ContextMenu
        Public WithEvents mnuSaveElement As MenuItem
        Public WithEvents mnuDuplicateElement As MenuItem
        Public WithEvents mnuTransformShape As MenuItem
        Public WithEvents mnuDelete As MenuItem
        Public WithEvents mnuProperties As MenuItem
        Public WithEvents mnuMoveLabelHere As MenuItem
        Public WithEvents mnuResetLabel As MenuItem
        Public WithEvents mnuRename As MenuItem
        Public WithEvents mnuAddUpdateInRenraNexProj As MenuItem

        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so the element can raise these
        ''' requests without checking for subscribers first.
        ''' </summary>
        Public Event RequestDelete As RequestDeleteEventHandler
        Public Event RequestProperties As RequestPropertiesEventHandler
        Public Event RequestMoveLabelHere As RequestMoveLabelHereEventHandler
        Public Event RequestResetLabel As RequestResetLabelEventHandler
        Public Event RequestRename As RequestRenameEventHandler

    End Class
End Namespace
