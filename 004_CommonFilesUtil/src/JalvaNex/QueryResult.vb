' Bundles the outcome of a query: a success flag, an optional result value, a message and the
' query text.
Namespace JalvaNex

Public Structure QueryResult
#Region "Constructors"
    Public Sub New(ByVal success_ As Boolean)
        Success = success_
    End Sub
    Public Sub New(ByVal success_ As Boolean, ByVal value_ As Object)
        Success = success_
        Value = value_
    End Sub
    Public Sub New(ByVal success_ As Boolean, ByVal value_ As Object, ByVal message_ As String)
        Me.New(success_, value_)
        Message = message_
    End Sub
    ''' <summary>
    ''' Each longer constructor calls the next shorter one, so fields left out of the call keep
    ''' their structure defaults (False or Nothing).
    ''' </summary>
    Public Sub New(ByVal success_ As Boolean, ByVal value_ As Object, ByVal message_ As String, ByVal query_ As String)
        Me.New(success_, value_, message_)
        Query = query_
    End Sub
#End Region

    Public Success As Boolean
    Public Message As String
    Public Query As String
    Public Value As Object
End Structure
End Namespace
