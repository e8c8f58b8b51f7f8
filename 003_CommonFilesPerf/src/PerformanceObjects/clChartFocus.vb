' Holds a named pair of times and converts it to and from an XML element that carries the name and
' both times as attributes.
Namespace PerformanceObjects
    Public Class clChartFocus
        Public Name As String
        Public Time1 As Date
        Public Time2 As Date

        ''' <summary>
        ''' Returns False instead of throwing if an attribute is missing or a time fails CDate.
        ''' Fields set before the failure keep their new values.
        ''' </summary>
        Public Function FromXML(ByVal xEl As XElement) As Boolean
            Try
                Name = xEl.Attribute(ksName).Value
                Time1 = CDate(xEl.Attribute(ksTime1).Value)
                Time2 = CDate(xEl.Attribute(ksTime2).Value)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function ToXML() As XElement
            Dim xEl As New XElement(ksChartFocus)
            xEl.Add(New XAttribute(ksName, Name))
            ' Any part of the date that ksdfTimeOnly leaves out is lost when FromXML reads the
            ' time back.
            xEl.Add(New XAttribute(ksTime1, Time1.ToString(ksdfTimeOnly)))
            xEl.Add(New XAttribute(ksTime2, Time2.ToString(ksdfTimeOnly)))
            Return xEl
        End Function
    End Class
End Namespace
