Public Module Utils

    ''' <summary>
    ''' Uses the format without milliseconds; the other overload picks one by bMilliSec.
    ''' </summary>
    Public Function DBDateTime(ByVal dt As DateTime) As String
        Return DBDateTime(dt, False)
    End Function

    Public Function DBDateTime(ByVal dt As DateTime, ByVal bMilliSec As Boolean) As String
        Return "" & dt.ToString("" & IIf(bMilliSec, "", "")) & ""
    End Function

    Public Function DBDateOnly(ByVal dt As DateTime) As String
        Return "" & dt.ToString("") & ""
    End Function

End Module
