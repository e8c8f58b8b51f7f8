' Holds descriptive data for one picture; GetImageProperties fills Title, Comments and Author from
' property ids 40091 to 40093, converting each raw byte value to text through getConverted.
Namespace PerformanceObjects
    Public Class clPicture
        Public Path As String
        Public FileName As String
        Public Title As String
        Public Author As String
        Public dtDate As DateTime = Date.MinValue
        Public Comments As String
        Public ThumbnailPath As String

        Private Function getConverted(ByVal data() As Byte) As String
            Dim s As New System.Text.StringBuilder
            ' Reads the bytes in blocks of 16, and the bound check handles a short last block,
            ' e.g. 20 bytes gives i = 0 and 16, with the second block using only j = 0 to 3.
            For i As Integer = 0 To data.Length - 1 Step 16
                For j = 0 To 15
                    If i + j < data.Length Then
                        Dim c As String = Chr(data(i + j))
                        ' Keeps only bytes with code 32 or above, so zero and control bytes are
                        ' dropped from the text.
                        If Asc(c) >= 32 Then
                            s.Append(c)
                        End If
                    End If
                Next
            Next
            Return s.ToString
        End Function

        Public Sub GetImageProperties(ByVal img As System.Drawing.Image)
            Try
                Dim Prop As System.Drawing.Imaging.PropertyItem
                For Each Prop In img.PropertyItems()
                    ' A failing property is skipped on its own; if reading the list fails, the
                    ' fields keep their earlier values.
                    Try
                        Select Case Prop.Id
                            Case 40091
                                Title = getConverted(Prop.Value)
                            Case 40092
                                Comments = getConverted(Prop.Value)
                            Case 40093
                                Author = getConverted(Prop.Value)
                            Case 40094
                            Case 40095
                        End Select
                    Catch exp1 As Exception
                    End Try
                Next
            Catch exp As Exception
            End Try
        End Sub
    End Class
End Namespace
