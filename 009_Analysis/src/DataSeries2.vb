' Holds a caption plus display format and decimal count for one series.
Imports TenTec.Windows.iGridLib
Public Class DataSeries2
  Public Caption As String
  Public Format As ValueFormats.DisplayMode = ValueFormats.DisplayMode.Number
  Public Decimals As Integer = 2
End Class
