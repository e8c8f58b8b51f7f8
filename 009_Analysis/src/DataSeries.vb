Public Class DataSeries
    Public Caption As String = ""
    Public Unit As String = ""
    Public Values As New Dictionary(Of String, Double)
    Public BaseValue As Double = 0
    Public Note As String = ""

    ''' <summary>
    ''' The largest RoundToInt result over BaseValue and every entry in Values. With Values empty it is the
    ''' RoundToInt result of BaseValue alone.
    ''' </summary>
    Public ReadOnly Property MaxRoundedValue As Integer
        Get
            Dim iRet As Integer = ValueFormats.RoundToInt(Me.BaseValue)
            If Me.Values.Count > 0 Then
                For Each Key As String In Me.Values.Keys
                    Dim iVal As Integer = ValueFormats.RoundToInt(Me.Values(Key))
                    If iVal > iRet Then iRet = iVal
                Next
            End If
            Return iRet
        End Get
    End Property
End Class
