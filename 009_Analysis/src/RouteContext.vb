''' <summary>
''' The log a wind source works for: its file and the labels of its columns.
''' </summary>
Public Class RouteContext
    Public InputFile As String = ""
    Public Labels As New List(Of String)
End Class
