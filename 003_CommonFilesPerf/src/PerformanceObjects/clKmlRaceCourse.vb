Namespace PerformanceObjects
    ''' <summary>
    ''' A race course as a KML style plus a placemark that refers to that style by id.
    ''' </summary>
    Public Class clKmlRaceCourse
        Public race As String
        Public TWD As Double = -1
        Public dblLatBot As Double = 0
        Public dblLonBot As Double = 0
        Public dblLatTop As Double = 0
        Public dblLonTop As Double = 0
        Public Label As String = ""
        Public LineWidth As Single = 3
        Public Colour As System.Drawing.Color = System.Drawing.Color.Red

        Public Function ToXml_Style() As XElement
            Dim xStyle As New XElement("Style")
            ' The id must match the styleUrl "#Course_" & race built in ToXml_PlaceMark, or the
            ' placemark loses its style.
            xStyle.Add(New XAttribute("id", "Course_" & Me.race))

            Dim xGroup As XElement
            Dim xEl, xElinner As XElement
            xGroup = New XElement("LineStyle")
            xElinner = New XElement("width")
            ' A width of 0 draws the polygon without an outline.
            xElinner.SetValue(0)
            xGroup.Add(xElinner)
            xStyle.Add(xGroup)

            xGroup = New XElement("PolyStyle")
            xElinner = New XElement("color")
            ' The "40" prefix is the alpha byte, 64 of 255, so the fill is about a quarter opaque.
            ' For Color.Red this gives "400000ff".
            xElinner.SetValue("40" & String.Format("{0:X2}{1:X2}{2:X2}", Me.Colour.B, Me.Colour.G, Me.Colour.R).ToLower)
            xGroup.Add(xElinner)
            xStyle.Add(xGroup)


            xGroup = New XElement("IconStyle")
            xElinner = New XElement("color")
            ' The "ff" prefix gives an opaque icon. For Color.Red this gives "ff0000FF".
            xElinner.SetValue("ff" & String.Format("{0:X2}{1:X2}{2:X2}", Me.Colour.B, Me.Colour.G, Me.Colour.R))
            xGroup.Add(xElinner)
            xEl = New XElement("scale")
            ' LineWidth is reused as the icon scale.
            xEl.SetValue(Me.LineWidth)
            xGroup.Add(xEl)
            xStyle.Add(xGroup)

            Return xStyle
        End Function

        Public Function ToXml_PlaceMark() As XElement
            Dim xPlaceMark As New XElement("Placemark")

            Dim xEl As XElement
            Dim xElinner As XElement
            xEl = New XElement("name")
            xEl.SetValue(Me.Label)
            xPlaceMark.Add(xEl)

            xEl = New XElement("styleUrl")
            xEl.SetValue("#Course_" & Me.race)
            xPlaceMark.Add(xEl)

            xEl = New XElement("MultiGeometry")
            xPlaceMark.Add(xEl)

            Dim xEl2 As XElement
            xElinner = New XElement("Polygon")
            xEl.Add(xElinner)

            xEl2 = New XElement("altitudeMode")
            xEl2.SetValue(1)
            xElinner.Add(xEl2)

            xEl2 = New XElement("coordinates")
            ' The outer ring is the box with the bottom and top points as opposite corners, closed on
            ' its first point. Each point is written as longitude,latitude,altitude and points are
            ' separated by spaces. With bottom lat 50.1, lon -1.2 and top lat 50.2, lon -1.1 this gives
            ' "-1.2,50.1,0 -1.1,50.1,0 -1.1,50.2,0 -1.2,50.2,0 -1.2,50.1,0 ".
            xEl2.SetValue(String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0},{1},0 {2},{1},0 {2},{3},0 {0},{3},0 {0},{1},0 ", Me.dblLonBot, Me.dblLatBot, Me.dblLonTop, Me.dblLatTop))
            xElinner.Add(New XElement("outerBoundaryIs", New XElement("LinearRing", xEl2)))


            xElinner = New XElement("LineString")
            xEl.Add(xElinner)

            xEl2 = New XElement("coordinates")
            ' The line string holds only the top point.
            xEl2.SetValue(String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0},{1},0 ", Me.dblLonTop, Me.dblLatTop))
            xElinner.Add(xEl2)

            Return xPlaceMark
        End Function
    End Class
End Namespace
