' Maps a number to a colour using parallel lists of ascending thresholds and colours, either
' stepping to the colour of the highest threshold reached or blending linearly between
' neighbouring thresholds. FromXML rebuilds both lists from the low, intermediate pair and high
' attributes of an element, and ToXML writes them back in the same layout. GetColour indexes both
' lists with the same position, so they must stay equal in length. Every method catches its own
' exceptions: GetColour returns blue, FromXML keeps whatever it had read so far, and ToXML returns
' Nothing.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
Imports TenTec.Windows.iGridLib
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Runtime.CompilerServices
Imports alglib
Imports System.Linq
Imports System.Xml.Linq

Public Class ColourSchemeNumeric

   Public Name As String

   ''' <summary>
   ''' Kept in ascending order; colours(i) is the colour for values(i).
   ''' </summary>
   Public values As New List(Of Double)
   Public colours As New List(Of Color)

   Public interpolate As Boolean

   Public Enabled As Boolean = True


   Public Function GetColour(val As Double) As Color
      Try
         Dim col As Color = Color.Blue
         If values.Count = 0 Then
            Return Color.Blue
         End If
         If interpolate Then
            If val <= values(0) Then
               Return colours(0)
            End If
            If val >= values(values.Count - 1) Then
               Return colours(colours.Count - 1)
            End If
            Dim rHist As Double = values(0)
            Dim rTarg As Double = values(0)
            Dim colH As Color = colours(0)
            Dim colT As Color = colours(0)
            ' Ends on the last segment whose start is at or below val. For values 0, 10, 20 and
            ' val 15, that gives rHist 10 and rTarg 20.
            For i As Integer = 0 To values.Count - 2
               If val < values(i) Then Exit For
               If val >= values(i) Then
                  rHist = values(i)
                  colH = colours(i)
                  rTarg = values(i + 1)
                  colT = colours(i + 1)
               End If
            Next
            ' Two equal neighbouring thresholds would otherwise divide by zero.
            If Abs(rTarg - rHist) < 0.0000001 Then
               Return colH
            End If
            ' p is the weight of the lower colour. Between 10 and 20, val 12 gives p = 0.8, so the
            ' result is 80% colH and 20% colT.
            Dim p As Double = (rTarg - val) / (rTarg - rHist)
            Return MixColoursWeight(colH, p, colT, 1 - p)
         Else
            ' In step mode the colour of the last threshold not above val wins. A val below
            ' values(0) leaves the initial blue.
            For i As Integer = 0 To values.Count - 1
               If val >= values(i) Then
                  col = colours(i)
               End If
               If val < values(i) Then Exit For
            Next
            Return col
         End If
      Catch ex As Exception
         Return Color.Blue
      End Try
   End Function

   Public Sub FromXML(xEl As XElement)
      Dim xa As XElement

      Try

         Name = xEl.Attribute("name").Value
         Try
            ' The enabled attribute is optional. If it is absent, Enabled keeps its current value;
            ' if it cannot be converted, Enabled becomes False.
            If xEl.Attributes("enabled").Any Then _
               Enabled = CBool(xEl.Attribute("enabled").Value)
         Catch ex As Exception
            Enabled = False
         End Try
         interpolate = CBool(xEl.Attribute("interpolate").Value)
         values = New List(Of Double)
         colours = New List(Of Color)

         ' The invariant culture makes the decimal separator a dot on every locale. Colour text
         ' containing "#" is read as HTML, and anything else as a Win32 colour integer.
         values.Add(Double.Parse(xEl.Attribute("low").Value, System.Globalization.CultureInfo.InvariantCulture))
         Dim x As String = xEl.Attribute("low_colour").Value
         If x.Contains("#") Then
            colours.Add(FromHtmlColour(x))
         Else
            colours.Add(ColorTranslator.FromWin32(CInt(x)))
         End If
         'Intermediate values and colours
         If xEl.Elements("intermediate").Any AndAlso xEl.Elements("intermediate").First().Elements("pair").Any Then
            ' Only the first intermediate element is read. Its pairs are inserted in document
            ' order between the low and high entries.
            For Each xa In xEl.Elements("intermediate").First.Elements("pair")
               values.Add(Double.Parse(xa.Attribute("value").Value, System.Globalization.CultureInfo.InvariantCulture))
               x = xa.Attribute("intermediate_colour").Value
               If x.Contains("#") Then
                  colours.Add(FromHtmlColour(x))
               Else
                  colours.Add(ColorTranslator.FromWin32(CInt(x)))
               End If
            Next
         End If

         values.Add(Double.Parse(xEl.Attribute("high").Value, System.Globalization.CultureInfo.InvariantCulture))
         x = xEl.Attribute("hi_colour").Value
         If x.Contains("#") Then
            colours.Add(FromHtmlColour(x))
         Else
            colours.Add(ColorTranslator.FromWin32(CInt(x)))
         End If

      Catch ex As Exception
      End Try

   End Sub

   Public Function ToXML(itemTag As String) As XElement
      Try
         Dim xEl As XElement = New XElement(itemTag)

         Dim xAtt As XAttribute = New XAttribute("name", Name)
         xEl.Add(xAtt)

         ' id repeats the name.
         xAtt = New XAttribute("id", Name)
         xEl.Add(xAtt)

         ' Enabled is written whether True or False.
         xAtt = New XAttribute("enabled", Enabled)
         xEl.Add(xAtt)

         ' With a single value, low and high are both written from that same entry. An empty list
         ' throws here, so the method returns Nothing.
         xAtt = New XAttribute("low", values(0))
         xEl.Add(xAtt)
         xAtt = New XAttribute("low_colour", ToHtmlColour(colours(0)))
         xEl.Add(xAtt)
         xAtt = New XAttribute("high", values(values.Count - 1))
         xEl.Add(xAtt)
         xAtt = New XAttribute("hi_colour", ToHtmlColour(colours(colours.Count - 1)))
         xEl.Add(xAtt)

         xAtt = New XAttribute("interpolate", interpolate.ToString)
         xEl.Add(xAtt)

         ' The intermediate element is written only when there are points besides the two ends,
         ' matching what FromXML expects.
         If values.Count > 2 Then
            Dim xEl2 As XElement = New XElement("intermediate")
            xEl.Add(xEl2)

            For i As Integer = 1 To values.Count - 2
               Dim xEl1 As XElement = New XElement("pair")
               xEl2.Add(xEl1)
               xAtt = New XAttribute("value", values(i))
               xEl1.Add(xAtt)
               xAtt = New XAttribute("intermediate_colour", ToHtmlColour(colours(i)))
               xEl1.Add(xAtt)
            Next
         End If
         Return xEl
      Catch ex As Exception
         Return Nothing
      End Try
   End Function

End Class
