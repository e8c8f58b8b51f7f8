Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' Small data classes of this program.
''' </summary>
Public Module modModels

    ''' <summary>
    ''' A sails-up favourite: the button code that selects it (also sent over UDP), its sails, and
    ''' the label and colour of its button (dlgEditSailsUpFavourite).
    ''' </summary>
    Public Class clSailsUpQuickAccess
        Public Property Code As Integer
        Public Property SailsUp As clSailsUp
        Public Property Label As String = ""
        Public Property Colour As Color
    End Class

    ''' <summary>
    ''' A boat whose tracker position is fetched (frmAIS_Sat) and written to the Adrena report.
    ''' </summary>
    Public Class PosReportBoat
        Public Property MMSI As String = ""
        Public Property BoatName As String = ""
        Public Property AdrenaId As String = ""
        Public Property lat As String = ""
        Public Property lon As String = ""
        Public Property timestamp As String = ""
    End Class

    ''' <summary>
    ''' Outcome of an operation: success, and a message (a file name or the error).
    ''' </summary>
    Public Class Result
        Public Property Success As Boolean
        Public Property Message As String = ""
    End Class

End Module
