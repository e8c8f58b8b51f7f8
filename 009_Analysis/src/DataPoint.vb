Imports Analysis.StringTable
''' <summary>
''' Precision defaults to one decimal place here, while DataSeries2.Decimals defaults to two.
''' </summary>
Public Class DataPoint
  Public Index As Integer = -1
  Public Name As String = ""
  Public Description As String = ""
  Public Format As ValueFormats.DisplayMode = ValueFormats.DisplayMode.Number
  Public Precision As Integer = 1
  'move from cReport Setting to key to id stringKey, 2021 Aug 19
  Public Value As String = ""
  'This is for show or not show on Dynamic control set
  Public IsEnabled As Boolean = True
End Class
