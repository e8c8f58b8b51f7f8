Imports AppCore

Partial Public Class frmAIS_Sat

    ''' <summary>
    ''' Set when the main form's timer runs the fetch, rather than the Get button.
    ''' </summary>
    Public boolAutoRun As Boolean = False

    ''' <summary>
    ''' Reports the position file written for Adrena (GetBoatData writes it), or that none was.
    ''' </summary>
    Public Sub SendReport(ByVal reportFile As String)
        If String.IsNullOrEmpty(reportFile) OrElse Not IO.File.Exists(reportFile) Then
            AppState.ErrorHandler.Message("No position report was written.", CommonFilesUtil.clErrorHandling.MessageTypeEnum.normal)
        Else
            AppState.ErrorHandler.Message("Position report for Adrena: " & reportFile, CommonFilesUtil.clErrorHandling.MessageTypeEnum.normal)
        End If
    End Sub

End Class
