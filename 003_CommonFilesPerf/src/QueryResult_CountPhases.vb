''' <summary>
''' Holds phase counts: a total, a Query count, and port and starboard counts for upwind, downwind
''' and reaching.
''' </summary>
Public Structure QueryResult_CountPhases
    Dim Total As Integer
    Dim Query As Integer
    Dim UpPort As Integer
    Dim UpStbd As Integer
    Dim DnPort As Integer
    Dim DnStbd As Integer
    Dim ReachPort As Integer
    Dim ReachStbd As Integer
End Structure
