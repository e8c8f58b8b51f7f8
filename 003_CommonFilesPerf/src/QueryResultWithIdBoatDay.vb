''' <summary>
''' Bundles a query's success flag, message, text, returned value, affected-row count and an
''' idBoatDay, all as public fields.
''' </summary>
Public Structure QueryResultWithIdBoatDay
    Dim Success As Boolean
    Dim Message As String
    Dim Query As String
    Dim Value As Object
    Dim AffectedRows As Integer
    Dim idBoatDay As Integer
End Structure
