' Holds one sail log entry: sail and boat identity, a timestamp, author and comments, optional
' photo paths and optional performance readings, plus a bFromDB flag. HasPhoto and HasPerfData
' gate the optional groups. Clone builds an independent copy, but carries each optional group over
' only when its flag is set.
Namespace PerformanceObjects
Public Class clSailLog
    Public idSailLog As Int64 = 0
    Public idSail As Int64 = 0
    Public SailName As String = ""
    Public SailType As String = ""
    Public SailGroup As String = ""
    Public BoatName As String = ""
    ''' <summary>
    ''' With no initializer this starts at the Date type's minimum value until assigned.
    ''' </summary>
    Public dtDateTime As Date
    Public CreatedBy As String = ""
    Public Comments As String = ""

    Public HasPhoto As Boolean = False
    Public PhotoPath As String = ""
    Public PhotoThumbPath As String = ""
    Public HasPerfData As Boolean = False
    ''' <summary>
    ''' NaN defaults let an unset reading be told apart from a measured zero.
    ''' </summary>
    Public TWA As Double = Double.NaN
    Public TWS As Double = Double.NaN
    Public AWA As Double = Double.NaN
    Public AWS As Double = Double.NaN
    Public BSP As Double = Double.NaN
    Public BSP_pctg As Double = Double.NaN
    Public VMG As Double = Double.NaN
    Public VMG_pctg As Double = Double.NaN
    Public Heel As Double = Double.NaN
    Public Rudder As Double = Double.NaN
    Public Keel As Double = Double.NaN
    Public Daggerboard As Double = Double.NaN

    Public bFromDB As Boolean = False

    ''' <summary>
    ''' Fields are copied one by one; strings are immutable and Date and Double are value types, so
    ''' the copy shares nothing mutable with the source.
    ''' </summary>
    Public Function Clone() As clSailLog
        Dim NewSailLog As New clSailLog
        NewSailLog.idSailLog = idSailLog
        NewSailLog.idSail = idSail
        NewSailLog.SailName = SailName
        NewSailLog.SailGroup = SailGroup
        NewSailLog.SailType = SailType
        NewSailLog.BoatName = BoatName
        NewSailLog.dtDateTime = dtDateTime
        NewSailLog.CreatedBy = CreatedBy
        NewSailLog.Comments = Comments
        NewSailLog.HasPhoto = HasPhoto
        NewSailLog.HasPerfData = HasPerfData
        ' With HasPhoto False, the clone keeps empty paths even if the source holds some.
        If HasPhoto Then
            NewSailLog.PhotoPath = PhotoPath
            NewSailLog.PhotoThumbPath = PhotoThumbPath
        End If
        ' With HasPerfData False, every reading in the clone stays NaN whatever the source holds.
        If HasPerfData Then
            NewSailLog.TWA = TWA
            NewSailLog.TWS = TWS
            NewSailLog.AWA = AWA
            NewSailLog.AWS = AWS
            NewSailLog.BSP = BSP
            NewSailLog.BSP_pctg = BSP_pctg
            NewSailLog.VMG = VMG
            NewSailLog.VMG_pctg = VMG_pctg
            NewSailLog.Heel = Heel
            NewSailLog.Rudder = Rudder
            NewSailLog.Keel = Keel
            NewSailLog.Daggerboard = Daggerboard
        End If
        NewSailLog.bFromDB = bFromDB
        Return NewSailLog
    End Function

End Class
End Namespace
