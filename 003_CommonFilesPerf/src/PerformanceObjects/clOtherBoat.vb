' Keeps one other boat's name, colour and visibility with its own copies of the given performance
' variables and a data point store built over them.
Imports CommonFilesPerf.PerformanceObjects

Namespace PerformanceObjects
    Public Class clOtherBoat
        Private mName As String = ""
        Public Colour As Color = Color.Red
        Public Visible As Boolean = True
        Public Datapoints As clDataPoints
        Public dcPerfVar As Dictionary(Of String, clPerfVariable) = New Dictionary(Of String, clPerfVariable)

        Public Sub New(ByVal Name_ As String, ByVal Colour_ As Color, ByVal dcPerfVar_ As Dictionary(Of String, clPerfVariable), ByVal NumPpoints_ As Integer, ByVal eh_ As CommonFilesUtil.clErrorHandling)
            Me.mName = Name_
            Me.Colour = Colour_
            Me.Visible = True
            ' Each entry is stored as its Copy() result, so this boat's variables are kept apart
            ' from the passed dictionary.
            If dcPerfVar_.Count > 0 Then
                For Each s As String In dcPerfVar_.Keys
                    dcPerfVar.Add(s, dcPerfVar_(s).Copy())
                Next

            End If
            ' Built after the copy loop so the data points see this boat's filled dictionary.
            Me.Datapoints = New clDataPoints(Me.dcPerfVar, eh_)
            Me.Datapoints.InitializeDatapoints(NumPpoints_)

        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property
        ''' <summary>
        ''' Only the data points are reset; name, colour and variables stay.
        ''' </summary>
        Public Sub Clear()
            Me.Datapoints.Reset()
        End Sub

    End Class
End Namespace
