' Holders of names and texts that no file of the repository defines. Element, attribute and
' variable names read as what they name; PerformanceRes, LTXT, afic and IDS_PhaseList stand in for
' string tables not in the repository and give "s" & key (POLICY.md, hidden strings).

Friend NotInheritable Class CModes
    ''' <summary>
    ''' IS_dogleg holds its own name as text, so a comparison against it matches only that exact
    ''' spelling, including the underscore and the lower-case part.
    ''' </summary>
    Public Const IS_dogleg As String = "IS_dogleg"
End Class

Friend NotInheritable Class ConstantsUtil
    Public Const StrConst As String = "StrConst"
End Class

''' <summary>
''' BSP and TWA here carry the same text as PerfVarRawEnum, clVariablesCommon and
''' A.VariableName.BSP_. Code that mixes these holders only agrees while every copy keeps the same
''' spelling.
''' </summary>
Friend NotInheritable Class KnownVariableNames
    Public Const BSP As String = "BSP"
    Public Const TWA As String = "TWA"
End Class

''' <summary>
''' These members are Shared ReadOnly properties, not constants. They therefore cannot appear where
''' VB needs a constant expression, such as a Const initializer or an attribute argument.
''' </summary>
Friend NotInheritable Class LTXT
    Public Shared ReadOnly Property LOC_C_JIBE As String
        Get
            Return "sLOC_C_JIBE"
        End Get
    End Property
    Public Shared ReadOnly Property LOC_C_TACK As String
        Get
            Return "sLOC_C_TACK"
        End Get
    End Property
    ''' <summary>
    ''' None of the returned literals contains a format placeholder such as {0}, so String.Format
    ''' applied to one of them returns it unchanged.
    ''' </summary>
    Public Shared ReadOnly Property TACKJIBE_CANNOT_COMPUTE_SOME_VALUES_NOT_ENOUGH As String
        Get
            Return "sTACKJIBE_CANNOT_COMPUTE_SOME_VALUES_NOT_ENOUGH"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_CANNOT_FIND_POINTS_FOR_RANGES As String
        Get
            Return "sTACKJIBE_CANNOT_FIND_POINTS_FOR_RANGES"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_MISSING_BSPTARGET_PCTG_ORIG As String
        Get
            Return "sTACKJIBE_MISSING_BSPTARGET_PCTG_ORIG"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_NOT_ENOUGH_POINTS_BEFORE As String
        Get
            Return "sTACKJIBE_NOT_ENOUGH_POINTS_BEFORE"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_NOT_ENOUGH_POINTS_HAVE_DATA_AFTER As String
        Get
            Return "sTACKJIBE_NOT_ENOUGH_POINTS_HAVE_DATA_AFTER"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_NOT_ENOUGH_POINTS_HAVE_DATA_BEFORE As String
        Get
            Return "sTACKJIBE_NOT_ENOUGH_POINTS_HAVE_DATA_BEFORE"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_NOT_ENOUGH_POINTS_HAVE_DATA_DURING As String
        Get
            Return "sTACKJIBE_NOT_ENOUGH_POINTS_HAVE_DATA_DURING"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_NO_POINT_AFTER_END_TIME As String
        Get
            Return "sTACKJIBE_NO_POINT_AFTER_END_TIME"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_NO_POINT_BEFORE_START_TIME As String
        Get
            Return "sTACKJIBE_NO_POINT_BEFORE_START_TIME"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_POINTS_EMPTY As String
        Get
            Return "sTACKJIBE_POINTS_EMPTY"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_TIME_POINTS_AFTER_NOT_ON_TRACK_LESS_ONE_RECORD As String
        Get
            Return "sTACKJIBE_TIME_POINTS_AFTER_NOT_ON_TRACK_LESS_ONE_RECORD"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_TIME_POINTS_BEFORE_NOT_ON_TRACK As String
        Get
            Return "sTACKJIBE_TIME_POINTS_BEFORE_NOT_ON_TRACK"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_WRONG_TWA_AFTER As String
        Get
            Return "sTACKJIBE_WRONG_TWA_AFTER"
        End Get
    End Property
    ''' <summary>
    ''' The trailing underscore of the name is kept in the value, giving
    ''' sTACKJIBE_WRONG_TWA_BEFORE_, which differs from the same text without it.
    ''' </summary>
    Public Shared ReadOnly Property TACKJIBE_WRONG_TWA_BEFORE_ As String
        Get
            Return "sTACKJIBE_WRONG_TWA_BEFORE_"
        End Get
    End Property
    Public Shared ReadOnly Property TACKJIBE_WRONG_TWA_TO As String
        Get
            Return "sTACKJIBE_WRONG_TWA_TO"
        End Get
    End Property
    ''' <summary>
    ''' HH gives a 24-hour clock, and MM means month while mm means minutes, so a time of 2 p.m.
    ''' prints as 14, not 02. The same pattern text appears in clDayInfo, clMetGlobals and the log
    ''' file thread constants, so text written with one parses with ParseExact using any of the
    ''' others.
    ''' </summary>
    Public Const UIDateFormat As String = "yyyy-MM-dd HH:mm:ss"
End Class

''' <summary>
''' PerfVarRawEnum is a class of String constants, so its members compare as text and carry no
''' numeric order.
''' </summary>
Friend NotInheritable Class PerfVarRawEnum
    Public Const BSP As String = "BSP"
    Public Const PctgTargVMG As String = "PctgTargVMG"
    Public Const SOG As String = "SOG"
    Public Const TWA As String = "TWA"
    Public Const TWDgeo As String = "TWDgeo"
End Class

''' <summary>
''' Each value repeats its member name with the dbl prefix included, so dblBoatSpeed is the text
''' dblBoatSpeed.
''' </summary>
Friend NotInheritable Class PerfVars
    Public Const dblBoatSpeed As String = "dblBoatSpeed"
    Public Const dblHdg As String = "dblHdg"
    Public Const dblVT As String = "dblVT"
End Class

''' <summary>
''' Each member returns s followed by its own full name, so m8 gives sm8 and m81 gives sm81. Because
''' the whole name follows the prefix, no two members share a value, even where one name starts
''' another.
''' </summary>
Friend NotInheritable Class PerformanceRes
    Public Shared ReadOnly Property m1 As String
        Get
            Return "sm1"
        End Get
    End Property
    Public Shared ReadOnly Property m10 As String
        Get
            Return "sm10"
        End Get
    End Property
    Public Shared ReadOnly Property m11 As String
        Get
            Return "sm11"
        End Get
    End Property
    Public Shared ReadOnly Property m18 As String
        Get
            Return "sm18"
        End Get
    End Property
    Public Shared ReadOnly Property m28 As String
        Get
            Return "sm28"
        End Get
    End Property
    Public Shared ReadOnly Property m32 As String
        Get
            Return "sm32"
        End Get
    End Property
    Public Shared ReadOnly Property m33 As String
        Get
            Return "sm33"
        End Get
    End Property
    Public Shared ReadOnly Property m34 As String
        Get
            Return "sm34"
        End Get
    End Property
    Public Shared ReadOnly Property m35 As String
        Get
            Return "sm35"
        End Get
    End Property
    Public Shared ReadOnly Property m40 As String
        Get
            Return "sm40"
        End Get
    End Property
    Public Shared ReadOnly Property m41 As String
        Get
            Return "sm41"
        End Get
    End Property
    Public Shared ReadOnly Property m42 As String
        Get
            Return "sm42"
        End Get
    End Property
    Public Shared ReadOnly Property m61 As String
        Get
            Return "sm61"
        End Get
    End Property
    Public Shared ReadOnly Property m62 As String
        Get
            Return "sm62"
        End Get
    End Property
    Public Shared ReadOnly Property m63 As String
        Get
            Return "sm63"
        End Get
    End Property
    Public Shared ReadOnly Property m8 As String
        Get
            Return "sm8"
        End Get
    End Property
    Public Shared ReadOnly Property m81 As String
        Get
            Return "sm81"
        End Get
    End Property
    Public Shared ReadOnly Property m82 As String
        Get
            Return "sm82"
        End Get
    End Property
    Public Shared ReadOnly Property m84 As String
        Get
            Return "sm84"
        End Get
    End Property
    Public Shared ReadOnly Property m85 As String
        Get
            Return "sm85"
        End Get
    End Property
    Public Shared ReadOnly Property m86 As String
        Get
            Return "sm86"
        End Get
    End Property
    Public Shared ReadOnly Property m87 As String
        Get
            Return "sm87"
        End Get
    End Property
End Class

Friend NotInheritable Class clDayInfo
    ''' <summary>
    ''' csDateFormat carries the same pattern text as LTXT.UIDateFormat and
    ''' clMetGlobals.c_DateTimeMetOceanFormat. It has no fraction of a second, so Format drops
    ''' milliseconds, unlike the clAudioVideo pattern, which ends in .fff.
    ''' </summary>
    Public Const csDateFormat As String = "yyyy-MM-dd HH:mm:ss"
End Class

Friend NotInheritable Class clFormulaPerfVar
    Public Const FORMULA_VALUE_TAG As String = "FORMULA_VALUE_TAG"
End Class

Friend NotInheritable Class clMetGlobals
    Public Const c_DateTimeMetOceanFormat As String = "yyyy-MM-dd HH:mm:ss"
End Class

Friend NotInheritable Class clPerfVarSetting
    Public Const gpsDdPattern As String = "gpsDdPattern"
End Class

''' <summary>
''' PerfTextFields.C_MATH_FX_DEL is defined as XML_TEXTFIELD_SEPARATOR, so both hold the same
''' multi-character text and splitting with either gives the same pieces. Each value here repeats
''' its member name.
''' </summary>
Friend NotInheritable Class clPerformanceLog
    Public Const GPS_DEFAULT_FORMAT_STRING As String = "GPS_DEFAULT_FORMAT_STRING"
    Public Const XML_FORMULA_TAG As String = "XML_FORMULA_TAG"
    Public Const XML_TEXTFIELD_ARITH_MEAN_TAG As String = "XML_TEXTFIELD_ARITH_MEAN_TAG"
    Public Const XML_TEXTFIELD_SEPARATOR As String = "XML_TEXTFIELD_SEPARATOR"
End Class

''' <summary>
''' Every value is the member name without _VariableName. For example, HEEL_VariableName gives HEEL
''' and TWD_VariableName gives TWD.
''' </summary>
Friend NotInheritable Class clVariablesCommon
    Public Const BSP_VariableName As String = "BSP"
    Public Const CTW_VariableName As String = "CTW"
    Public Const HEEL_VariableName As String = "HEEL"
    Public Const SOG_VariableName As String = "SOG"
    Public Const TWA_VariableName As String = "TWA"
    Public Const TWD_VariableName As String = "TWD"
End Class

Friend NotInheritable Class enumPerformanceVariable
    Public Const GPS_E As String = "GPS_E"
    Public Const GPS_N As String = "GPS_N"
End Class

Friend NotInheritable Class forId
    Public Const cl905 As String = "cl905"
End Class

''' <summary>
''' Every attribute constant has the same lower-case text as its element constant. XML names are
''' case-sensitive, so boatname does not match BoatName in a file. DailyComments, SailingTest and
''' SailingTests have only an element constant.
''' </summary>
Friend NotInheritable Class g_DailyCommentsSchema
    Public Const BoatNameElementAttributeName As String = "boatname"
    Public Const BoatNameElementName As String = "boatname"
    Public Const CalibrationCommentsAttributeName As String = "calibrationcomments"
    Public Const CalibrationCommentsElementName As String = "calibrationcomments"
    Public Const CalibrationQualityAttributeName As String = "calibrationquality"
    Public Const CalibrationQualityElementName As String = "calibrationquality"
    Public Const DailyCommentsElementName As String = "dailycomments"
    Public Const DateElementAttributeName As String = "date"
    Public Const DateElementName As String = "date"
    Public Const DayCommentsAttributeName As String = "daycomments"
    Public Const DayCommentsElementName As String = "daycomments"
    Public Const DayGoalsAttributeName As String = "daygoals"
    Public Const DayGoalsElementName As String = "daygoals"
    Public Const ElectronicsCommentsAttributeName As String = "electronicscomments"
    Public Const ElectronicsCommentsElementName As String = "electronicscomments"
    Public Const PerformanceCommentsAttributeName As String = "performancecomments"
    Public Const PerformanceCommentsElementName As String = "performancecomments"
    Public Const SailingTestElementName As String = "sailingtest"
    Public Const SailingTestsElementName As String = "sailingtests"
    Public Const SailsCommentsAttributeName As String = "sailscomments"
    Public Const SailsCommentsElementName As String = "sailscomments"
    Public Const SailsUsedAttributeName As String = "sailsused"
    Public Const SailsUsedElementName As String = "sailsused"
    Public Const TechnicalProblemsAttributeName As String = "technicalproblems"
    Public Const TechnicalProblemsElementName As String = "technicalproblems"
    Public Const WeatherCommentsAttributeName As String = "weathercomments"
    Public Const WeatherCommentsElementName As String = "weathercomments"
    Public Const WeatherForecastAttributeName As String = "weatherforecast"
    Public Const WeatherForecastElementName As String = "weatherforecast"
End Class

Friend NotInheritable Class modPerformanceClasses
    ''' <summary>
    ''' ERR_CANCELLED is fixed English text rather than a table lookup, so a test for it by exact
    ''' string works the same in every culture.
    ''' </summary>
    Public Const ERR_CANCELLED As String = "Cancelled"
End Class
Partial Friend NotInheritable Class A
    ''' <summary>
    ''' The values drop the trailing underscore of the names: AWA_ gives AWA, AWS_ gives AWS, and
    ''' BSP_ gives BSP, the same text as KnownVariableNames.BSP.
    ''' </summary>
    Friend NotInheritable Class VariableName
        Public Const AWA_ As String = "AWA"
        Public Const AWS_ As String = "AWS"
        Public Const BSP_ As String = "BSP"
    End Class
End Class

Namespace PerformanceObjects
    ''' <summary>
    ''' ABS_DISCRETIZE holds ABS, not the member name, and DISCRETIZE holds Discretize with one
    ''' capital. Comparisons against them match only that exact text.
    ''' </summary>
    Friend NotInheritable Class clCappaFormula
        Public Const DISCRETIZE As String = "Discretize"
        Public Const ABS_DISCRETIZE As String = "ABS"
    End Class
End Namespace

''' <summary>
''' The instrument system a data point comes from, as clBoatDay compares it with the point's
''' DatapointType: System1 is the plain value 0 that a point outside a manoeuvre holds.
''' </summary>
Friend Enum PerfSystemEnum
    ''' <summary>
    ''' Because it is 0, System1 is also the value that any PerfSystemEnum variable or field holds
    ''' before it is assigned.
    ''' </summary>
    System1 = 0
End Enum
