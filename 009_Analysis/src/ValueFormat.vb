''' <summary>
''' Number display settings: prefix, suffix, display style and decimal places, defaulting to Number
''' with two places.
''' </summary>
Public Class ValueFormat

    Public Prefix As String = ""
    Public Suffix As String = ""
    Public Style As ValueFormats.DisplayMode = ValueFormats.DisplayMode.Number
    Public DecimalPlaces As Integer = 2
End Class
