''' <summary>
''' Carries a query outcome: each longer constructor chains to the next shorter one, adding value,
''' message, then query text; no constructor sets AffectedRows, so it stays 0 unless assigned.
''' </summary>
Public Structure QueryResult
  Dim Success As Boolean
  Dim Message As String
  Dim Query As String
  Dim Value As Object
  Dim AffectedRows As Integer
  Sub New(success_ As Boolean)
    Me.Success = success_
  End Sub
  Sub New(success_ As Boolean, value_ As Object)
    Me.Success = success_
    Me.Value = value_
  End Sub
  Sub New(success_ As Boolean, value_ As Object, message_ As String)
    Me.New(success_, value_)
    Me.Message = message_
  End Sub
  Sub New(success_ As Boolean, value_ As Object, message_ As String, query_ As String)
    Me.New(success_, value_, message_)
    Me.Query = query_
  End Sub
End Structure
