Namespace CrossoverChartUC
Partial Public Class AutoBinsDialog
    ''' <summary>
    ''' Both bin arrays are Nothing until a caller assigns them; check before indexing.
    ''' </summary>
    Public _awsBinValues() As Double
    Public _awaBinValues() As Double

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Is AWS selected?
    ''' </summary>
    Public Function IsAwsChecked() As Boolean
        Return chkAWS.Checked
    End Function

    ''' <summary>
    ''' Is AWA selected?
    ''' </summary>
    Public Function IsAwaChecked() As Boolean
        Return chkAWA.Checked
    End Function

End Class
End Namespace
