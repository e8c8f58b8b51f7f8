' Constants of clPerfVarSettings that no file of the repository holds (the piece that kept them is lost).
Namespace PerformanceObjects
    Partial Class clPerfVarSettings
        Private Const enumAmericanDate As String = "American"
        Private Const enumBravo As String = "Bravo"
        Private Const enumDateField As String = "Date"
        ''' <summary>
        ''' Holds the same text as enumSpreadsheetoptions, so a plain string comparison against
        ''' either constant matches exactly the same input and cannot tell the two apart.
        ''' </summary>
        Private Const enumDateTimeBoth As String = "DateTime"
        Private Const enumElapsedTime As String = "ElapsedTime"
        Private Const enumExpedition As String = "Expedition"
        Private Const enumFieldLabel As String = "Label"
        Private Const enumFieldSeparator As String = "FieldSeparator"
        Private Const enumGPSFormat As String = "GPSFormat"
        Private Const enumGPSLat As String = "Latitude"
        Private Const enumGPSLon As String = "Longitude"
        Private Const enumGPSPos As String = "GPSPosition"
        Private Const enumName As String = "Name"
        Private Const enumPerfVar As String = "PerfVariable"
        Private Const enumPerfVarList As String = "perfvars"
        Private Const enumSettings As String = "configuration"
        Private Const enumSpreadsheetoptions As String = "DateTime"
        Private Const enumStarttime As String = "Starttime"
        ''' <summary>
        ''' vbTab is a compile-time constant for the single tab character, which is why it can
        ''' initialize a Const where a runtime call could not.
        ''' </summary>
        Private Const enumTab As String = vbTab
        Private Const enumTimeField As String = "Time"
        Private Const enumValue As String = "Value"
        ''' <summary>
        ''' The value is the constant's own name, spelled exactly, including the underscore and
        ''' letter case.
        ''' </summary>
        Private Const perfVarName_Frequency As String = "perfVarName_Frequency"
        Private Const enumAWA As String = "AWA"
        Private Const enumAppTrueWaterAngle As String = "AppTrueWaterAngle"
        ''' <summary>
        ''' The underscore and capital K belong to the value, so an ordinary case-sensitive
        ''' comparison treats any other spelling as a different string.
        ''' </summary>
        Private Const enumBsp2c_K As String = "Bsp2c_K"
        Private Const enumSOG_K As String = "SOG_K"
        Private Const enumSTW_K As String = "STW_K"
        Private Const enumWD As String = "WD"
    End Class
End Namespace
