' Hands out the form's error log box, progress label and progress bar so outside code can write
' progress and errors into them directly.
Namespace CrossoverChartUC
Partial Public Class ProgressLogForm
    Public _allowClose As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Function GetErrorLogBox() As TextBox
        Return txtErrorLog_
    End Function

    Public Function GetProgressLabel() As Label
        Return lblProgressBar_
    End Function

    Public Function GetProgressIndicator() As ProgressBar
        Return prbProgressBar_
    End Function
End Class
End Namespace
