' Holds the timing settings for tack and jibe handling: average durations, windows before and
' after each manoeuvre, and a wind-fixing flag. The settings can be copied, compared, read from an
' XML file and appended to an XML element. FixForRawDataFreq rounds the integer settings up to
' multiples of a sampling step. Missing, unreadable or out-of-range values fall back to fixed
' defaults. The defaults used when reading differ from the field initialisers: 20 rather than 15
' for the before-windows.
Imports System.Xml.Linq

Namespace PerformanceObjects
Public Class clTackJibeOptions

    Public AvgTimeTack As Integer = 30
    Public AvgTimeJibe As Integer = 30
    Public FixWindAfter As Boolean = False
    Public TimeBeforeTack As Integer = 15
    Public TimeAfterTack As Integer = 45
    Public TimeBeforeJibe As Integer = 15
    Public TimeAfterJibe As Integer = 45

    ''' <summary>
    ''' Every field is a value type, so the new instance shares no state with this one.
    ''' </summary>
    Public Function Copy() As clTackJibeOptions
        Return New clTackJibeOptions With {
            .AvgTimeTack = AvgTimeTack,
            .AvgTimeJibe = AvgTimeJibe,
            .FixWindAfter = FixWindAfter,
            .TimeBeforeTack = TimeBeforeTack,
            .TimeAfterTack = TimeAfterTack,
            .TimeBeforeJibe = TimeBeforeJibe,
            .TimeAfterJibe = TimeAfterJibe}
    End Function
    ''' <summary>
    ''' A Nothing argument counts as different. Every field, including the flag, must match for the
    ''' result to be False.
    ''' </summary>
    Public Function IsDifferent(cTJO As clTackJibeOptions) As Boolean

        If IsNothing(cTJO) Then Return True
        If cTJO.AvgTimeTack <> AvgTimeTack Then Return True
        If cTJO.AvgTimeJibe <> AvgTimeJibe Then Return True
        If cTJO.FixWindAfter <> FixWindAfter Then Return True
        If cTJO.TimeBeforeTack <> TimeBeforeTack Then Return True
        If cTJO.TimeAfterTack <> TimeAfterTack Then Return True
        If cTJO.TimeBeforeJibe <> TimeBeforeJibe Then Return True
        If cTJO.TimeAfterJibe <> TimeAfterJibe Then Return True

        Return False
    End Function
    ''' <summary>
    ''' Any failure, including a missing or unparsable file, lands in the outer Catch. That Catch
    ''' replaces all fields with defaults, discarding values already read.
    ''' </summary>
    Public Sub ReadFromXMLFile(XMLFilePath As String)
        Try
            Dim xRoot = XDocument.Load(XMLFilePath).Root
            Dim xTJOptions As XElement
            ' First tries TackJibeOptions/TackJibeOptionsValues. First throws only when no
            ' TackJibeOptions element exists, and only then is a root-level TackJibeOptionsValues
            ' tried. If TackJibeOptions exists but lacks the child, Element returns Nothing and
            ' the check below throws.
            Try
                xTJOptions = xRoot.Elements("TackJibeOptions").First().Element("TackJibeOptionsValues")
            Catch ex As Exception
                Try
                    xTJOptions = xRoot.Elements("TackJibeOptionsValues").First
                Catch ex2 As Exception
                    ' nothing
                End Try

            End Try
            If IsNothing(xTJOptions) Then
                Throw New Exception("Error no TackJibeOptions element")
            End If
            ' A separate AvgTimeTack element selects the per-manoeuvre form. Without it, the
            ' single AvgTimeTackJibe value feeds both averages.
            If xTJOptions.Elements("AvgTimeTack").Any Then
                Dim xE As XElement
                xE = xTJOptions.Element("AvgTimeTack")
                Try
                    ' The attribute string is converted implicitly to Integer. A missing attribute
                    ' or non-numeric text such as "abc" throws, giving the default 30.
                    AvgTimeTack = xE.Attribute("Value").Value
                Catch ex As Exception
                    AvgTimeTack = 30
                End Try
                Try
                    xE = xTJOptions.Element("AvgTimeJibe")
                    AvgTimeJibe = xE.Attribute("Value").Value
                Catch ex As Exception
                    AvgTimeJibe = 30
                End Try
            Else
                Dim xE As XElement
                xE = xTJOptions.Element("AvgTimeTackJibe")
                Try
                    AvgTimeTack = xE.Attribute("Value").Value
                    AvgTimeJibe = AvgTimeTack
                Catch ex As Exception
                    AvgTimeTack = 30
                    AvgTimeJibe = 30
                End Try
            End If
            ' Values of 2 or less are treated as invalid. For example, 0 or a negative value
            ' becomes 30.
            If AvgTimeTack <= 2 Then AvgTimeTack = 30
            If AvgTimeJibe <= 2 Then AvgTimeJibe = 30
            ' These defaults apply whenever the matching element is absent, because failed reads
            ' below are swallowed.
            TimeBeforeTack = 20
            TimeAfterTack = 45
            Try
                Dim xTBT = xTJOptions.Element("TimeBeforeTack")
                TimeBeforeTack = xTBT.Attribute("Value").Value
            Catch ex As Exception
                ' nothing
            End Try

            ' Minimum window of 5. For example, a stored 3 becomes 20. No minimum is applied to
            ' the after-windows.
            If TimeBeforeTack < 5 Then TimeBeforeTack = 20
            ' A specific TimeAfterTack takes priority. The shared TimeAfterTackJibe element is the
            ' fallback, and it is also used for jibes below.
            If xTJOptions.Elements("TimeAfterTack").Any Then
                Try
                    Dim xTAT = xTJOptions.Element("TimeAfterTack")
                    TimeAfterTack = xTAT.Attribute("Value").Value
                Catch ex As Exception
                    ' nothing
                End Try
            ElseIf xTJOptions.Elements("TimeAfterTackJibe").Any Then
                Try
                    Dim xTAT = xTJOptions.Element("TimeAfterTackJibe")
                    TimeAfterTack = xTAT.Attribute("Value").Value
                Catch ex As Exception
                    ' nothing
                End Try
            End If
            TimeBeforeJibe = 20
            TimeAfterJibe = 45
            Try
                Dim xTBJ = xTJOptions.Element("TimeBeforeJibe")
                TimeBeforeJibe = xTBJ.Attribute("Value").Value
            Catch ex As Exception
                ' nothing
            End Try

            If TimeBeforeJibe < 5 Then TimeBeforeJibe = 20
            If xTJOptions.Elements("TimeAfterJibe").Any Then
                Try
                    Dim xTAJ = xTJOptions.Element("TimeAfterJibe")
                    TimeAfterJibe = xTAJ.Attribute("Value").Value
                Catch ex As Exception
                    ' nothing
                End Try
            ElseIf xTJOptions.Elements("TimeAfterTackJibe").Any Then
                Try
                    Dim xTAJ = xTJOptions.Element("TimeAfterTackJibe")
                    TimeAfterJibe = xTAJ.Attribute("Value").Value
                Catch ex As Exception
                    ' nothing
                End Try
            End If
            If xTJOptions.Elements("FixWindAfter").Any Then
                Try
                    Dim xFWA = xTJOptions.Element("FixWindAfter")
                    ' Boolean conversion accepts text such as "True" or "False". Other text throws
                    ' and yields False.
                    FixWindAfter = xFWA.Attribute("Value").Value
                Catch ex As Exception
                    FixWindAfter = False
                End Try
            ElseIf xTJOptions.Elements("FixWindAfterTackJibe").Any Then
                Try
                    Dim xFWA = xTJOptions.Element("FixWindAfterTackJibe")
                    FixWindAfter = xFWA.Attribute("Value").Value
                Catch ex As Exception
                    FixWindAfter = False
                End Try
            End If

        Catch ex As Exception
            ' These are the same defaults used for missing elements above, so a failed load and an
            ' empty element give identical settings.
            AvgTimeTack = 30
            AvgTimeJibe = 30
            TimeBeforeTack = 20
            TimeAfterTack = 45
            TimeBeforeJibe = 20
            TimeAfterJibe = 45
            FixWindAfter = False
        End Try
    End Sub
    ''' <summary>
    ''' Appends child elements to the caller's element and does not clear it, so calling twice
    ''' duplicates them. Returns False with the exception message in err; elements added before the
    ''' failure stay in place.
    ''' </summary>
    Public Function WriteToXml(ByRef xTJ As XElement, ByRef err As String) As Boolean
        Try
            err = ""
            Dim x1 As XElement
            Dim x2 As XAttribute

            x1 = New XElement("AvgTimeTack")
            xTJ.Add(x1)
            x2 = New XAttribute("Value", AvgTimeTack.ToString)
            x1.Add(x2)
            x1 = New XElement("AvgTimeJibe")
            xTJ.Add(x1)
            x2 = New XAttribute("Value", AvgTimeJibe.ToString)
            x1.Add(x2)
            ' The combined AvgTimeTackJibe element carries the tack value. A reader that finds
            ' AvgTimeTack uses the separate values and ignores this element.
            x1 = New XElement("AvgTimeTackJibe")
            xTJ.Add(x1)
            x2 = New XAttribute("Value", AvgTimeTack.ToString)
            x1.Add(x2)
            x1 = New XElement("TimeBeforeTack")
            xTJ.Add(x1)
            x2 = New XAttribute("Value", TimeBeforeTack.ToString)
            x1.Add(x2)
            x1 = New XElement("TimeAfterTack")
            xTJ.Add(x1)
            x2 = New XAttribute("Value", TimeAfterTack.ToString)
            x1.Add(x2)

            x1 = New XElement("TimeBeforeJibe")
            xTJ.Add(x1)
            x2 = New XAttribute("Value", TimeBeforeJibe.ToString)
            x1.Add(x2)
            x1 = New XElement("TimeAfterJibe")
            xTJ.Add(x1)
            x2 = New XAttribute("Value", TimeAfterJibe.ToString)
            x1.Add(x2)
            x1 = New XElement("FixWindAfter")
            xTJ.Add(x1)
            ' Boolean.ToString writes "True" or "False", which ReadFromXMLFile converts back.
            x2 = New XAttribute("Value", FixWindAfter.ToString)
            x1.Add(x2)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each value is raised to the next multiple of rawDataFreq and never lowered. For example,
    ''' with rawDataFreq 4, AvgTimeTack 30 becomes 32 and TimeAfterTack 45 becomes 48. The check
    ''' avoids Mod by zero and skips frequencies of 1 or less, where every integer already fits.
    ''' </summary>
    Public Sub FixForRawDataFreq(rawDataFreq As Integer)
        If rawDataFreq <= 1 Then Exit Sub
        If AvgTimeTack Mod rawDataFreq <> 0 Then
            ' Steps by 1 until divisible, taking at most rawDataFreq-1 steps. A negative value
            ' such as -3 with frequency 4 climbs to 0, since VB Mod keeps the dividend's sign.
            Do While AvgTimeTack Mod rawDataFreq <> 0
                AvgTimeTack += 1
            Loop
        End If

        If AvgTimeJibe Mod rawDataFreq <> 0 Then
            Do While AvgTimeJibe Mod rawDataFreq <> 0
                AvgTimeJibe += 1
            Loop
        End If

        ' The before-windows are rounded the same way, so a 20 with frequency 3 becomes 21.
        If TimeBeforeTack Mod rawDataFreq <> 0 Then
            Do While TimeBeforeTack Mod rawDataFreq <> 0
                TimeBeforeTack += 1
            Loop
        End If
        If TimeBeforeJibe Mod rawDataFreq <> 0 Then
            Do While TimeBeforeJibe Mod rawDataFreq <> 0
                TimeBeforeJibe += 1
            Loop
        End If
        ' The after-windows get the same rounding, so 45 with frequency 6 becomes 48.
        If TimeAfterTack Mod rawDataFreq <> 0 Then
            Do While TimeAfterTack Mod rawDataFreq <> 0
                TimeAfterTack += 1
            Loop
        End If
        If TimeAfterJibe Mod rawDataFreq <> 0 Then
            Do While TimeAfterJibe Mod rawDataFreq <> 0
                TimeAfterJibe += 1
            Loop
        End If
    End Sub

End Class
End Namespace
