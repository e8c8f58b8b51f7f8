' Holds downsampling settings for a graph's series, lines and shapes; each property starts as its
' own instance with DownSample off, Pctg 50.0 and MinNumPoints 50.
Imports System

Partial Class WebReport
    Public Class DownSampleJsonGraphOptions
        Property Series As New DownSampleJsonGraphObjectOptions()
        Property Lines As New DownSampleJsonGraphObjectOptions()
        Property Shapes As New DownSampleJsonGraphObjectOptions()
    End Class

    Public Class DownSampleJsonGraphObjectOptions
        Property DownSample As Boolean = False
        Property Pctg As Double = 50.0
        Property MinNumPoints As Integer = 50
    End Class
End Class
