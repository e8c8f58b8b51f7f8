Option Explicit On
Option Strict On

Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports CommonFilesNI
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.modCyUtil

Namespace CrossoverChartUC
''' -----------------------------------------------------------------------------
''' Class	 : clCrossoverLineGr
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Line draggable shape
''' </summary>
''' <remarks>Requires that owner of crosshairs sets Graph
''' .ShapeMode = True and touchXYCursor.CoordinateSystem = CoordinateSystem.Plot
''' </remarks>
''' -----------------------------------------------------------------------------
Partial Friend Class clCrossoverLineGr : Inherits clCrossoverLine

    ''' <summary>
    ''' RaiseEvent does nothing while no handler is attached, so each of these requests is lost
    ''' unless the owner subscribes.
    ''' </summary>
    Event RequestDelete As RequestDeleteEventHandler
    Event RequestProperties As RequestPropertiesEventHandler
    Event RequestMoveLabelHere As RequestMoveLabelHereEventHandler
    Event RequestResetLabel As RequestResetLabelEventHandler
    Event RequestRename As RequestRenameEventHandler

    Public grTrueWind As ScatterGraph
    Public grPolar As ScatterGraph
    Public grAppWind As ScatterGraph

    Public Polar As clPolar
    Private eh As clErrorHandling
    Private bLineIsApparentOrTarget As Boolean


    ''' <summary>
    ''' Like the other value fields here, these read as zero until assigned.
    ''' </summary>
    Private linewidth_ As Single
    Private fontsize_ As Single

    '**************BEGIN control points for Bezier curve and associated plot*************
    ''' <summary>
    ''' These arrays start as Nothing; reading an element or Length before they are allocated throws
    ''' NullReferenceException.
    ''' </summary>
    Private strControlPointLabels() As String
    Private fntControlPointLabels() As Font
    Private colControlPointLabels() As Color
    Private curCtrlPt_T() As clCustomCursor
    Private curCtrlPt_A() As clCustomCursor
    Private curCtrlPt_P() As clCustomCursor
    Private curSelectedCtrlPt As clCustomCursor
    Private pltBezierPlot_T As clCustomScatterPlot_MouseOverPtLabels
    Private pltBezierPlot_P As clCustomScatterPlot_MouseOverPtLabels
    Private pltBezierPlot_A As clCustomScatterPlot_MouseOverPtLabels
    Private pltBezierShadowPlot_T As clCustomScatterPlot_MouseOverPtLabels
    '**************END control points for Bezier curve and associated plot*************
    Private WithEvents curLabel_T As clCustomCursor
    Private WithEvents curLabel_P As clCustomCursor
    Private WithEvents curLabel_A As clCustomCursor

    Private bHighlighted As Boolean

    Private BeforeTransformInitState As clCrossoverObjectState
    Private BeforeStretchRotateState As clCrossoverObjectState

#Region " ContextMenu " 'Updated 12/8/2010
    ''' <summary>
    ''' WithEvents menus and items wire Handles clauses to whatever instance the field holds, so
    ''' replace an item by assigning the field rather than a local.
    ''' </summary>
    Public WithEvents ctxMenuBezierControlPoint As ContextMenu
    Public WithEvents mnuVisible As MenuItem

    ''' <summary>
    ''' Allows user to view Bezier control points, and add/delete them
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents mnuShowCtrlPoints As MenuItem
    Public WithEvents mnuDeleteBezierControlPoint As MenuItem
    Public WithEvents mnuAddBezierControlPoint As MenuItem

    Public WithEvents ctxMenuMain As ContextMenu

    Public WithEvents mnuSaveLine As MenuItem
    Public WithEvents mnuDuplicateLine As MenuItem
    Public WithEvents mnuTransformShape As MenuItem
    Public WithEvents mnuDelete As MenuItem
    Public WithEvents mnuProperties As MenuItem
    Public WithEvents mnuMoveLabelHere As MenuItem
    Public WithEvents mnuResetLabel As MenuItem
    Public WithEvents mnuRename As MenuItem
    Public WithEvents mnuAddUpdateInRenraNexProj As MenuItem
#End Region

Private bReenter_ShowCtrlPoints As Boolean
End Class 'clCrossoverLineGr
End Namespace
