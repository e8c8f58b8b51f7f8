' Holds one map mark: its position, drawing style, an optional display time window, the inputs
' last used to place it by range and bearing, and an optional line to another mark named by Name.
' Copy builds a new mark through Inherit, which copies every field. ToXML and FromXML write and
' read the same CY_MARK element with its last_set and POINTER children. The GPS_POS property turns
' the position to and from text, and FromXML uses it as a fallback when LAT/LON cannot be read.
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel.LatLong

Namespace PerformanceObjects
''' <summary> Marker </summary>
Public Class clMark
    ''' <summary>
    ''' FromXML reads this from the NAME attribute with no guard, so an element without NAME makes
    ''' FromXML throw.
    ''' </summary>
    Public Name As String = "" ' Unique identifier for a mark
    Public bLabelVisible As Boolean = True

    ''' <summary>
    ''' Inherit writes Lat and Lon into this existing value rather than assigning a new one, and
    ''' FromXML replaces it with a new PointLatLon.
    ''' </summary>
    Public gps As PointLatLon ' current lat and long of the mark
    Public MarkType As MarkTypeEnum = MarkTypeEnum.Other ' Type of mark (eg fish, RBL, ...)
    Public Comments As String = "" ' Longer description of the mark
    Public PointColour As Color = Color.Red ' The colour the mark should be drawn with
    Public PointStyle As String = "circle" ' The shape that the mark should be drawn with
    Public PointSize As Size = New Size(15, 15) ' The desired size of the point        
    ''' <summary>
    ''' Date.MinValue in either time field means no time window; HasTimeFilter needs both fields
    ''' set.
    ''' </summary>
    Public DisplayFromTime As DateTime = Date.MinValue ' The begining of the period on which the mark should be shown
    Public DisplayToTime As DateTime = Date.MinValue ' The last date the mark should be briefly visible
    Public ReadOnly Property HasTimeFilter As Boolean
        Get
            Return DisplayFromTime <> Date.MinValue AndAlso DisplayToTime <> Date.MinValue
        End Get
    End Property

    ' Previous Data
    Public LastSetRange As Double = 1 ' The previously used range input
    Public LastSetRangeUnits As String = "nm" ' The previously used range units
    Public LastSetBrg As Double = 90 ' The previously used brg input
    ''' <summary>
    ''' Holds a mark Name, as LineTo_MarkName does, so renaming a mark leaves these references
    ''' pointing at the old name.
    ''' </summary>
    Public LastSetFromMark As String = "" ' The mark from which a new mark was set at a range and brg - represents where the new mark was set from

    ' Shadow Line
    Public LineTo_MarkName As String = "" ' The name of the mark a shadow line should be drawn to
    Public LineColour As Color = Color.Red ' The colour the shadow arrow should be drawn with        
    Public LineStyle As String = "Bands Lines" ' The line style (eg solid, bannds)
    Public LineSize As Single = 1 ' The width the line should be drawn with

    ''' <summary>
    ''' A Nothing argument leaves this mark unchanged; otherwise all fields, Name included, are
    ''' overwritten, so the result has the same identity as the source.
    ''' </summary>
    Public Sub Inherit(mrk As clMark)
        If IsNothing(mrk) Then Exit Sub

        Name = mrk.Name
        bLabelVisible = mrk.bLabelVisible

        gps.Lat = mrk.gps.Lat
        gps.Lon = mrk.gps.Lon

        MarkType = mrk.MarkType
        Comments = mrk.Comments
        PointColour = mrk.PointColour
        PointStyle = mrk.PointStyle
        PointSize = mrk.PointSize
        DisplayFromTime = mrk.DisplayFromTime
        DisplayToTime = mrk.DisplayToTime

        LastSetRange = mrk.LastSetRange
        LastSetRangeUnits = mrk.LastSetRangeUnits
        LastSetBrg = mrk.LastSetBrg
        LastSetFromMark = mrk.LastSetFromMark

        LineTo_MarkName = mrk.LineTo_MarkName
        LineColour = mrk.LineColour ' The colour the shadow arrow should be drawn with        
        LineStyle = mrk.LineStyle ' The line style (eg solid, bannds)
        LineSize = mrk.LineSize
    End Sub

    ''' <summary>
    ''' Overridable so a derived mark can return its own type; this base version copies only the
    ''' fields Inherit knows.
    ''' </summary>
    Public Overridable Function Copy() As clMark
        Dim ret As New clMark
        ret.Inherit(Me)
        Return ret
    End Function

    ' Gps position as string
    Public Property GPS_POS() As String
        Get
            ' Each coordinate is converted with DegToGPSPos, rounded to 5 places and made
            ' positive, and the sign becomes a letter; exactly 0 gives S or W, because only values
            ' above 0 give N or E.
            Return Math.Abs(JalneRel.Misc.MathRound(JalneRel.LatLong.DegToGPSPos(gps.Lat), 5)) & IIf(gps.Lat > 0, "N", "S") & Math.Abs(JalneRel.Misc.MathRound(JalneRel.LatLong.DegToGPSPos(gps.Lon), 5)) & IIf(gps.Lon > 0, "E", "W")
        End Get
        Set(ByVal value As String)
            Dim vals() As String
            Dim strGPS As String
            Dim Temp As String
            Dim dir As Double 'direction flag

            Try
                Temp = value
                Temp = RemoveFirstLastSpecialCharacter(Temp, ",")

                'Format the string
                Temp = Temp.ToUpper
                ' Exactly three commas means four fields; the second and fourth get a leading zero
                ' when they have one digit before the dot, e.g. "a,5.3,b,12.7" becomes
                ' "a05.3,b12.7", so both halves have the same width before the commas are removed.
                If Temp.Count(Function(ch As Char) ch = ",") = 3 Then
                    vals = Split(Temp, ",")

                    'correct invalid degree's
                    Dim sDegMin() As String
                    sDegMin = Split(vals(1), ".")
                    If sDegMin(0).Length = 1 Then
                        vals(1) = "0" & vals(1)
                    End If

                    sDegMin = Split(vals(3), ".")
                    If sDegMin(0).Length = 1 Then
                        vals(3) = "0" & vals(3)
                    End If

                    Temp = vals(0) & vals(1) & "," & vals(2) & vals(3)
                End If

                ' The commas used as separators are dropped, and the gc token replaced in the loop
                ' below becomes the one separator between latitude and longitude.
                Temp = Temp.Replace(",", "")
                Temp = Temp.Replace(gc(19773), gc(19772))
                Temp = Temp.Replace(gc(19774), gc(19788))
                Temp = Temp.Replace(gc(19789), gc(19790))
                Temp = Temp.Replace(gc(19791), gc(19792))
                ' A loop is used because one Replace pass may not remove every occurrence of the
                ' token.
                Do While Temp.Contains(gc(19827))
                    Temp = Temp.Replace(gc(19827), ",")
                Loop
                ' Trimming the edge commas keeps an empty first field from being taken as the
                ' latitude.
                Temp = RemoveFirstLastSpecialCharacter(Temp, ",")

                vals = Split(Temp, ",")

                'determain dierection (- = true)
                If InStr(vals(0), gc(19774)) > 0 Then
                    dir = -1
                Else
                    dir = 1
                End If

                strGPS = RemoveIllegalCharacters(vals(0), "")
                gps.Lat = dir * GPSPosToDeg(strGPS)

                ' The last character of the longitude field is dropped before the illegal
                ' characters are removed; the sign check below still reads the untrimmed field.
                strGPS = Mid(vals(1), 1, Len(vals(1)) - 1)
                strGPS = RemoveIllegalCharacters(strGPS, "")
                'determain dierection (- = true)
                If InStr(vals(1), gc(19791)) > 0 Then
                    dir = -1
                Else
                    dir = 1
                End If

                gps.Lon = dir * GPSPosToDeg(strGPS)


            Catch Ex As Exception
                gps.Lat = 0
                gps.Lon = 0
            End Try

        End Set
    End Property

    Public Function ToXML() As XElement
        Dim xMrk As New XElement("CY_MARK")

        Dim xAtt As XAttribute
        xAtt = New XAttribute("NAME", CharCodesToHTML(Name))
        xMrk.Add(xAtt)

        xAtt = New XAttribute("LABEL_VIS", bLabelVisible)
        xMrk.Add(xAtt)

        xAtt = New XAttribute("MARK_TYPE", MarkType.ToString)
        xMrk.Add(xAtt)

        xAtt = New XAttribute("COMMENTS", CharCodesToHTML(Comments))
        xMrk.Add(xAtt)

        ' LAT and LON are rounded to 6 decimals; FromXML reads them first, and GPS_POS is written
        ' as a text fallback.
        xAtt = New XAttribute("LAT", Math.Round(gps.Lat, 6))
        xMrk.Add(xAtt)

        xAtt = New XAttribute("LON", Math.Round(gps.Lon, 6))
        xMrk.Add(xAtt)

        xAtt = New XAttribute("GPS_POS", GPS_POS)
        xMrk.Add(xAtt)

        xAtt = New XAttribute("RED", PointColour.R)
        xMrk.Add(xAtt)
        xAtt = New XAttribute("GREEN", PointColour.G)
        xMrk.Add(xAtt)
        xAtt = New XAttribute("BLUE", PointColour.B)
        xMrk.Add(xAtt)

        xAtt = New XAttribute("POINT_HEIGHT", PointSize.Height)
        xMrk.Add(xAtt)
        xAtt = New XAttribute("POINT_WIDTH", PointSize.Width)
        xMrk.Add(xAtt)

        xAtt = New XAttribute("POINT_STYLE", PointStyle)
        xMrk.Add(xAtt)

        ' Time attributes are written only when both ends are set, so a half-set window is not
        ' saved.
        If HasTimeFilter Then
            xAtt = New XAttribute("TIME_FROM", DisplayFromTime.ToString(gc(32850)))
            xMrk.Add(xAtt)

            xAtt = New XAttribute("TIME_TO", DisplayToTime.ToString(gc(32850)))
            xMrk.Add(xAtt)

        End If


        ' last_set is always written, even when it holds the field defaults.
        Dim LastSet As New XElement("last_set")

        xAtt = New XAttribute("range", LastSetRange)
        LastSet.Add(xAtt)

        xAtt = New XAttribute("range_units", LastSetRangeUnits)
        LastSet.Add(xAtt)

        xAtt = New XAttribute("brg", LastSetBrg)
        LastSet.Add(xAtt)

        xAtt = New XAttribute("from_mark", LastSetFromMark)
        LastSet.Add(xAtt)

        xMrk.Add(LastSet)

        ' POINTER is written only when a target name is set; FromXML clears the target name if any
        ' POINTER attribute is bad.
        If LineTo_MarkName <> "" Then
            Dim ptr As New XElement("POINTER")

            xAtt = New XAttribute("TO_NAME", LineTo_MarkName)
            ptr.Add(xAtt)

            xAtt = New XAttribute("RED", LineColour.R)
            ptr.Add(xAtt)
            xAtt = New XAttribute("GREEN", LineColour.G)
            ptr.Add(xAtt)
            xAtt = New XAttribute("BLUE", LineColour.B)
            ptr.Add(xAtt)

            xAtt = New XAttribute("LINE_STYLE", LineStyle)
            ptr.Add(xAtt)

            xAtt = New XAttribute("LINE_WIDTH", LineSize)
            ptr.Add(xAtt)

            xMrk.Add(ptr)
        End If

        Return xMrk
    End Function

    Public Sub FromXML(ByVal xMrk As XElement)
        'mark name
        Name = HTMLToCharCodes(xMrk.Attribute("NAME").Value)

        'Label Visibility
        If xMrk.Attributes("LABEL_VIS").Any Then
            ' A missing LABEL_VIS keeps the current value, but one that is present and cannot be
            ' parsed gives True.
            bLabelVisible = True
            Try
                bLabelVisible = Boolean.Parse(xMrk.Attribute("LABEL_VIS").Value)
            Catch ex As Exception
                'do nothing
            End Try
        End If

        '<mark_type>
        Try
            MarkType = MarkTypeEnum.Other
            Dim TypeStr As String
            TypeStr = xMrk.Attribute("MARK_TYPE").Value
            ' The type is matched against each enum name exactly; an unknown or missing name gives
            ' Other.
            For Each mark As MarkTypeEnum In [Enum].GetValues(GetType(MarkTypeEnum))
                If TypeStr = mark.ToString Then
                    MarkType = mark
                    Exit For
                End If
            Next
        Catch ex As Exception
            MarkType = MarkTypeEnum.Other
        End Try

        '<comments>
        Try
            Comments = HTMLToCharCodes(xMrk.Attribute("COMMENTS").Value)
        Catch ex As Exception
            Comments = ""
        End Try

        ' Both LAT and LON must be present. A parse failure, or a missing attribute, moves on to
        ' the GPS_POS text; a successful parse skips it.
        If xMrk.Attributes("LAT").Any And xMrk.Attributes("LON").Any Then

            Try
                gps = New JalneRel.LatLong.PointLatLon(Double.Parse(xMrk.Attribute("LAT").Value, System.Globalization.CultureInfo.InvariantCulture), Double.Parse(xMrk.Attribute("LON").Value, System.Globalization.CultureInfo.InvariantCulture))
            Catch ex As Exception
                GoTo try_gps_pos
            End Try
            GoTo gps_set

        End If

try_gps_pos:
        '<gps_pos>
        Try
            GPS_POS = xMrk.Attribute("GPS_POS").Value
        Catch ex As Exception
            ' If GPS_POS is also missing, a fixed position string is parsed.
            GPS_POS = "41° 09.000'N,028° 45.000'E"
        End Try

gps_set:

        '<point_colour>
        Try
            ' The attribute strings are converted to Integer implicitly; a missing attribute, text
            ' that is not a number, or a value outside 0 to 255 gives Red.
            PointColour = Color.FromArgb(255, xMrk.Attribute("RED").Value, xMrk.Attribute("GREEN").Value, xMrk.Attribute("BLUE").Value)
        Catch ex As Exception
            PointColour = Color.Red
        End Try

        '<point_size>
        Try
            PointSize = New Size(xMrk.Attribute("POINT_WIDTH").Value, xMrk.Attribute("POINT_HEIGHT").Value)
        Catch ex As Exception
            ' The fallback is 10x10, not the 15x15 a new mark starts with.
            PointSize = New Size(10, 10)
        End Try

        '<time_range>
        If xMrk.Attributes("TIME_FROM").Any Then
            Try
                DisplayFromTime = CDate(xMrk.Attribute("TIME_FROM").Value)
                DisplayToTime = CDate(xMrk.Attribute("TIME_TO").Value)

                ' A window whose start is not before its end is treated like a broken one, and
                ' both ends are reset to MinValue.
                If DisplayFromTime >= DisplayToTime Then Throw New Exception("Date range is backwards")
            Catch ex As Exception
                DisplayFromTime = Date.MinValue
                DisplayToTime = Date.MinValue
            End Try
        Else
            DisplayFromTime = Date.MinValue
            DisplayToTime = Date.MinValue
        End If

        '<point_style>
        Try
            PointStyle = xMrk.Attribute("POINT_STYLE").Value.ToString
        Catch ex As Exception
            PointStyle = "circle"
        End Try

        ' Each last_set attribute is read on its own; a missing or bad value keeps whatever the
        ' field already held.
        If xMrk.Elements("last_set").Any Then
            Dim LastSet As XElement = xMrk.Elements("last_set").First

            '<range>
            Try
                LastSetRange = LastSet.Attribute("range").Value
            Catch ex As Exception
                'do nothing
            End Try

            '<range_units>
            Try
                LastSetRangeUnits = LastSet.Attribute("range_units").Value
            Catch ex As Exception
                'do nothing
            End Try

            '<brg>
            Try
                LastSetBrg = LastSet.Attribute("brg").Value
            Catch ex As Exception
                'do nothing
            End Try

            '<from_mark>
            Try
                LastSetFromMark = LastSet.Attribute("from_mark").Value
            Catch ex As Exception
                'do nothing
            End Try

        End If


        If xMrk.Elements("POINTER").Any Then

            Dim ptr As XElement = xMrk.Elements("POINTER").First

            ' LineColour, LineStyle and LineSize are set in order, so a failure partway through
            ' can leave some of them updated even though the target name is cleared.
            Try
                LineTo_MarkName = ptr.Attribute("TO_NAME").Value

                LineColour = Color.FromArgb(255, ptr.Attribute("RED").Value, ptr.Attribute("GREEN").Value, ptr.Attribute("BLUE").Value)
                LineStyle = ptr.Attribute("LINE_STYLE").Value
                LineSize = ptr.Attribute("LINE_WIDTH").Value

            Catch ex As Exception
                LineTo_MarkName = ""
            End Try

        End If
    End Sub

End Class
End Namespace
