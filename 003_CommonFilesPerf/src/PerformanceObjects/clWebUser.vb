' Holds a web user's name, email and login fields plus Boolean permission flags; it carries data
' only, with no logic.
Namespace PerformanceObjects
Public Class clWebUser
    Public FirstName As String
    Public LastName As String
    Public Email As String
    Public username As String
    Public password As String
    ''' <summary>
    ''' Every flag is a Boolean field defaulting to False, so a new instance grants nothing until
    ''' set.
    ''' </summary>
    Public AllowModifyCrew As Boolean
    Public AllowModifySails As Boolean
    Public AllowDeleteSails As Boolean
    Public AllowModifySailLog As Boolean
    Public AllowDeleteSailLog As Boolean
    Public AllowModifySailLogSailor As Boolean
    Public AllowDeleteSailLogSailor As Boolean
    Public AllowModifyPictures As Boolean
    Public AllowViewBoatConfig As Boolean
    Public AllowModifyShoreLog As Boolean
    Public AllowModifyBoatConfig As Boolean
    Public IsPicturesAdmin As Boolean
    Public AllowCreateDayPlanning As Boolean
    Public IsAdmin As Boolean
End Class
End Namespace
