' Names the configuration screens (frmConfigFileManager, dlgBoatDaySettings and the dialogs they
' open) read and that no file of the repository holds. Each value is what its name says.
' ResourceManager_PerformanceObjects and ResourceManager_CommonFiles stand in for string tables
' that are not in the repository: GetString gives "s" & key (POLICY.md, hidden strings).

Partial Module PerfConstants
    ''' <summary>Marks, in a function's syntax, where the chosen variable goes ("Abs(_)").</summary>
    Public Const C_VARIABLEHOLDER As String = "_"
    ''' <summary>Prefix of a variable's name inside a formula ("_BSP").</summary>
    Public Const C_MATH_FXCOMMAVARNAME As String = "_"
    ''' <summary>What a variable's name may hold: HasIllegalCharacter takes the valid characters.</summary>
    Friend Const ILLEGAL_WINFILE_CHARACTER As String = PERFVAR_VALID_CHARS
    Friend Const gsMain As String = "Main"
End Module

Friend NotInheritable Class PerfTextFields
    Public Const C_MATH_FX_DEL As String = clPerformanceLog.XML_TEXTFIELD_SEPARATOR
End Class

Friend NotInheritable Class Protractor
    Public Const OP_GREATER_OR_EQUAL As String = ">="
    Public Const OP_EQUAL As String = "="
    Public Const OP_LESS_OR_EQUAL As String = "<="
End Class

Friend Module ConfigScreenStringTables
    Friend ReadOnly ResourceManager_PerformanceObjects As New ConfigScreenStringTable
    Friend ReadOnly ResourceManager_CommonFiles As New ConfigScreenStringTable
End Module

Friend NotInheritable Class ConfigScreenStringTable
    Public Function GetString(ByVal key As String) As String
        Return "s" & key
    End Function
End Class

Partial Public Class dlgBoatDaySettings
    ''' <summary>The empty choice every property list offers (clData.ReadBoatDayConfigsFromConfigFile adds it).</summary>
    Private Const cEMPTY_BOAT_DAY_PROPERTY As String = ""
    Private Const PROPERTY__LOCATION As String = "Location"
    Private Const strSET_UP_AND_FORECAST As String = "SetUpAndForecast_"
    Private Const VARIABLE_PROPERTY_SAILOR_WEIGHT As String = "SailorWeight"
    Private Const DATE_FORMAT_FOR_DISP As String = "dd MMM yyyy"
End Class
