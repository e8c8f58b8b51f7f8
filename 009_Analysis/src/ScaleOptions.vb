''' <summary>
''' Axis settings: title, bounds and an autoscale flag. IsLinear and IsLogarithmic read and write
''' one private flag, so setting either inverts the other; the default is linear.
''' </summary>
Public Class ScaleOptions
    Public Title As String = ""

    Public Minimum As Double = 0
    Public Maximum As Double = 0
    Public AutoScale As Boolean = True

    Private linearScale As Boolean = True
    Public Property IsLinear As Boolean
        Get
            Return Me.linearScale
        End Get
        Set(ByVal value As Boolean)
            Me.linearScale = value
        End Set
    End Property
    Public Property IsLogarithmic As Boolean
        Get
            Return Not Me.linearScale
        End Get
        Set(ByVal value As Boolean)
            Me.linearScale = Not value
        End Set
    End Property
End Class
