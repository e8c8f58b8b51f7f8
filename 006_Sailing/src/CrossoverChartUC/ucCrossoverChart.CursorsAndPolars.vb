' Declares the chart control's cursor and polar fields and the events it raises to its host. The
' cursors form five sets, current, next mark, what-if, manual and boat, and each set has _T, _P
' and _A members. The WithEvents fields let handlers elsewhere in the class attach through Handles
' clauses.
Imports System.Drawing.Drawing2D
Imports System.Threading.Thread

Namespace CrossoverChartUC
Partial Public Class ucCrossoverChart
    Inherits System.Windows.Forms.UserControl

#Region "Fields"
#Region "Controls"
#End Region ' Controls

#Region "Data"
    Private WithEvents curCurrent_T As CommonFilesNI.clCustomCursor
    Private WithEvents curNextMark_T As CommonFilesNI.clCustomCursor
    Private WithEvents curWhatIf_T As CommonFilesNI.clCustomCursor

    Private WithEvents curCurrent_P As CommonFilesNI.clCustomCursor
    Private WithEvents curNextMark_P As CommonFilesNI.clCustomCursor
    Private WithEvents curWhatIf_P As CommonFilesNI.clCustomCursor

    Private WithEvents curCurrent_A As CommonFilesNI.clCustomCursor
    Private WithEvents curNextMark_A As CommonFilesNI.clCustomCursor
    Private WithEvents curWhatIf_A As CommonFilesNI.clCustomCursor

    Private WithEvents curManualCursor_T As CommonFilesNI.clCustomCursor
    Private WithEvents curManualCursor_P As CommonFilesNI.clCustomCursor
    Private WithEvents curManualCursor_A As CommonFilesNI.clCustomCursor

    Private WithEvents curBoatCursor_T As CommonFilesNI.clCustomCursor
    Private WithEvents curBoatCursor_P As CommonFilesNI.clCustomCursor
    Private WithEvents curBoatCursor_A As CommonFilesNI.clCustomCursor

    ''' <summary>
    ''' Four polar objects, each declared WithEvents so the class can handle the events they raise.
    ''' </summary>
    Private WithEvents cBSPPolar As CommonFilesUtil.JalneRel.clPolar
    Private WithEvents cAWSPolar As CommonFilesUtil.JalneRel.clPolar
    Private WithEvents cAWAPolar As CommonFilesUtil.JalneRel.clPolar
    Private WithEvents cPolar_OV As CommonFilesUtil.JalneRel.clPolar

    Private WithEvents DataAnalysisView As SailSettingsPanel
#End Region ' Data
#End Region ' Fields

#Region "Events"
    Public Event SelectionChanged As ScatterGraphHelper
    Public Event CursorMoved As CursorMovedHandler
    Public Event PolarChanged As PolarChangedHandler
    Public Event DataRefreshed As AxisHelper
    Public Event ViewModeChanged As RangeHelper
#End Region ' Events

End Class
End Namespace
