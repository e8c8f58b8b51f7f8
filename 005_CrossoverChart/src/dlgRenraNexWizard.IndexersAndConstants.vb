Imports CrossoverChart.modRenraNexModels

''' <summary>
''' The grid accessors the other parts of the wizard call by index, and the keys of the grid's
''' columns under the names they read them by. Each key is the one BuildColumns gives the column.
''' </summary>
Partial Public Class dlgRenraNexWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>The grid of a sail type (GridOf).</summary>
    Default Friend ReadOnly Property Item(sailType As NSSailType) As TenTec.Windows.iGridLib.iGrid
        Get
            Return GridOf(sailType)
        End Get
    End Property

    ''' <summary>True when the row exists and holds a sail (IsRowDefined).</summary>
    Default Friend ReadOnly Property Item(sailType As NSSailType, rowIndex As Integer) As Boolean
        Get
            Return IsRowDefined(sailType, rowIndex)
        End Get
    End Property

    ' Column keys, as BuildColumns adds the columns.
    Private ReadOnly iColSelected As String = Embedded.ResourceHolder.sk(5422)
    Private ReadOnly iColName As String = Embedded.ResourceHolder.sk(5522)
    Private ReadOnly iColAlias As String = Embedded.ResourceHolder.sk(5531)
    Private ReadOnly iColAsym As String = Embedded.ResourceHolder.sk(5542)
    Private ReadOnly iColSailAreaFt As String = Embedded.ResourceHolder.sk(5551)
    Private ReadOnly iColtargAws As String = Embedded.ResourceHolder.sk(5625)
    Private ReadOnly iColtargAwa As String = Embedded.ResourceHolder.sk(5659)
    Private ReadOnly iColLightAirCorner As String = Embedded.ResourceHolder.sk(5693)
    Private ReadOnly iColTriangle As String = Embedded.ResourceHolder.sk(5757)
    Private ReadOnly iColLL As String = Embedded.ResourceHolder.sk(5774)
    Private ReadOnly iColLP As String = Embedded.ResourceHolder.sk(5794)
    Private ReadOnly iColAspectRatio As String = Embedded.ResourceHolder.sk(5814)
    Private ReadOnly iColminDepth As String = Embedded.ResourceHolder.sk(5864)
    Private ReadOnly iColMidCamber As String = Embedded.ResourceHolder.sk(5934)
    Private ReadOnly iColadjstedModulo As String = Embedded.ResourceHolder.sk(6000)
    Private ReadOnly iColLoadShare As String = Embedded.ResourceHolder.sk(6077)
    Private ReadOnly iColSailStyle As String = Embedded.ResourceHolder.sk(6141)
    Private ReadOnly iColXmlStyle As String = Embedded.ResourceHolder.sk(6152)
    Private ReadOnly iColImgStickToGrid As String = Embedded.ResourceHolder.sk(3468)
    Private ReadOnly iColCamber As String = iColMidCamber
    Private ReadOnly IColDepth As String = iColminDepth
    ''' <summary>The suffix FillSailRow writes after the miter depth and the mid camber.</summary>
    Private ReadOnly GP_DEV As String = Embedded.ResourceHolder.sk(6169)

    ' The same columns under the names the validation (ValidateRow, UpdateTabTitles) reads them by.
    Private ReadOnly SAIL_NUM As String = iColName
    Private ReadOnly SAIL_DESC As String = iColAlias
    Private ReadOnly SELECT_INCLUDE As String = iColSelected
    Private ReadOnly AREA As String = iColSailAreaFt
    Private ReadOnly LL As String = iColLL
    Private ReadOnly LP As String = iColLP
    Private ReadOnly ASPECTRATIO As String = iColAspectRatio
    Private ReadOnly AVGPCTABOVEPOLAR As String = iColtargAws
    Private ReadOnly TWA As String = iColtargAwa
    Private ReadOnly TROPIC As String = iColMidCamber
    Private ReadOnly ADDDELETEWINDLINE As String = iColadjstedModulo
    Private ReadOnly AVGTACK As String = iColminDepth
    Private ReadOnly AVGLOAD As String = iColLoadShare
    Private ReadOnly MATERIAL As String = iColImgStickToGrid
    ' No column of these grids is a band column or a _High/_Low pair.
    Private ReadOnly BANDS As String = String.Empty
    Private ReadOnly CS_HIGH As String = String.Empty
    Private ReadOnly BTA_HIGH As String = String.Empty
    Private Const mixed As String = "mixed"
    Private Const ILLEGAL_CHARS As String = SAILNAME_VALID_CHARS

    ' The same columns under the names the chart-driven updates read them by: a sail row's style
    ' XML, and the target AWS/AWA cells.
    Private ReadOnly ShapeOrLineStyle As String = iColXmlStyle
    Private ReadOnly C_nsAws As String = iColtargAws
    Private ReadOnly C_nsAwa As String = iColtargAwa

    Private Const UPWIND_TABTITLE As String = "Upwind ({0})"
    Private Const UPWIND_REEF_TABTITLE As String = "Upwind ({0}) + {1} reef{2}"
    Private Const REACHING_TABTITLE As String = "Reaching ({0})"
    Private Const DOWNWIND_TABTITLE As String = "Downwind ({0})"

    Private Const C_nsNOSAILSTOVALIDATE As String = "There is no sail to validate."
    Private Const C_nsMINTWSNOTPRESENT As String = "The minimum TWS is missing."
    Private Const C_nsMAXTWSNOTPRESENT As String = "The maximum TWS is missing."
    Private Const C_nsMINTWANOTPRESENT As String = "The minimum TWA is missing."
    Private Const C_nsMAXTWANOTPRESENT As String = "The maximum TWA is missing."
    Private Const C_nsMINAWSNOTPRESENT As String = "The minimum AWS is missing."
    Private Const C_nsMAXAWSNOTPRESENT As String = "The maximum AWS is missing."
    Private Const C_nsMINAWANOTPRESENT As String = "The minimum AWA is missing."
    Private Const C_nsMAXAWANOTPRESENT As String = "The maximum AWA is missing."

    ' File names, under the application data folder, of the calculation parameters (HandleNew) and
    ' of the crossover the wizard writes for the chart (ExportCrossover).
    Private Const CALC_PARAMETERS_FILE As String = "NSCalcParameters.xml"
    Private Const CROSSOVER_FILE As String = "NSCrossover.xml"

    ' The calculation parameters file (HandleNew): five groups, each with a minimum and a maximum.
    ' The default limits are not in the repository; each starts at 0 for the user to edit.
    Private Const NSRoot As String = "CalcParameters"
    Private Const NSDataGroups As String = "Groups"
    Private Const NSGroup As String = "Group"
    Private Const NSDataGroup As String = "Name"
    Private Const NSLimit As String = "Limit"
    Private Const Label As String = "Label"
    Private Const Value As String = "Value"
    Private Const NSDefaultGroup1 As String = "Group1"
    Private Const NSDefaultGroup2 As String = "Group2"
    Private Const NSDefaultGroup3 As String = "Group3"
    Private Const NSDefaultGroup4 As String = "Group4"
    Private Const NSDefaultGroup5 As String = "Group5"
    Private Const NSDefaultLimit As Double = 0
    Private Const NSDefaultGroup2Min As Double = 0
    Private Const NSDefaultGroup2Max As Double = 0
    Private Const NSDefaultGroup3Min As Double = 0
    Private Const NSDefaultGroup3Max As Double = 0
    Private Const NSDefaultGroup4Min As Double = 0
    Private Const NSDefaultGroup4Max As Double = 0
    Private Const NSDefaultGroup5Min As Double = 0

    ''' <summary>The wind columns of the current mode: apparent (AWS, AWA) or true (TWS, TWA).</summary>
    Private Function IsWindColumnForMode(ByVal column As String, ByVal apparent As Boolean) As Boolean
        If apparent Then Return column.Contains("Aw")
        Return column.Contains("Tw")
    End Function

    ''' <summary>Reef rows leave out the camber and depth columns.</summary>
    Private Function IsNotExcluded(ByVal column As String) As Boolean
        Return column <> iColCamber AndAlso column <> IColDepth
    End Function

End Class
