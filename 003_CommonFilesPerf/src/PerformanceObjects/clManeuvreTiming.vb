' Stores a title and an ordered array of button names, filled from a comma-separated string or
' from XML. ToXML writes them back as a clManeuvresEnabled element with one Button child for each
' name.
Namespace PerformanceObjects
    Public Class clManeuvreTiming
        Public Title As String = "Manoeuvres"
        Public ButtonName() As String

        Public Sub Initialize(ByVal title_ As String, ByVal csvButtons As String)
            Me.Title = title_
            ' Splitting "Tack,Gybe" gives two names, and an empty string gives one empty name.
            Me.ButtonName = Split(csvButtons, ",")
        End Sub

        Public Function ToXML() As XElement
            Dim xResult As New XElement("clManeuvresEnabled")

            ' Any failure, such as a Nothing Title, is swallowed, and the element built so far is
            ' returned.
            Try
                Dim xAttr As New XAttribute("Title", Me.Title)
                xResult.Add(xAttr)

                If Not IsNothing(Me.ButtonName) Then
                    For indBut = 0 To UBound(Me.ButtonName)

                        Dim xEl As New XElement("Button")
                        xAttr = New XAttribute("Name", Me.ButtonName(indBut))
                        xEl.Add(xAttr)

                        xResult.Add(xEl)
                    Next
                End If



            Catch ex As Exception

            End Try
            Return xResult
        End Function
        Public Sub FromXML(ByVal xEl As XElement)
            Try
                Me.Title = xEl.Attribute("Title").Value

                Me.ButtonName = Nothing
                If xEl.Elements("Button").Any Then
                    ' A Button without a Name throws partway through the loop, which leaves the
                    ' later slots Nothing.
                    ReDim Me.ButtonName(xEl.Elements("Button").Count - 1)
                    Dim IndBut As Integer = -1
                    For Each xElinner In xEl.Elements("Button")
                        IndBut += 1

                        Me.ButtonName(IndBut) = xElinner.Attribute("Name").Value


                    Next
                End If
            Catch ex As Exception

            End Try

        End Sub

    End Class
End Namespace
