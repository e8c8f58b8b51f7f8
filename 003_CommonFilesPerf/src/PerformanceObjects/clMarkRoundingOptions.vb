' Holds five whole-number times and one percentage threshold for mark rounding, and moves them
' between instances and XML. The constructor sets defaults. Copy and IsDifferent clone and compare
' all six fields. ReadFromXMLFile and WriteToXml store each field as a child element with a value
' attribute. FixForRawDataFreq raises the times to multiples of a sampling interval.
' ReadFromXMLFile never throws: bad input falls back to fixed numbers, some of which differ from
' the constructor's.
Namespace PerformanceObjects


Public Class clMarkRoundingOptions

    Public Sub New()

        Me.AvgTime = 30
        Me.minBspTrgPctg = 60
        Me.TimeBeforeTop = 15
        Me.TimeAfterTop = 45
        Me.TimeBeforeBot = 15
        Me.TimeAfterBot = 45

    End Sub

    ''' <summary>
    ''' Every field is a value type, so the clone shares no state with this instance.
    ''' </summary>
    Public Function Copy() As clMarkRoundingOptions

        Return New clMarkRoundingOptions With {.AvgTime = Me.AvgTime, _
                                               .minBspTrgPctg = Me.minBspTrgPctg, _
                                               .TimeBeforeTop = Me.TimeBeforeTop, _
                                               .TimeAfterTop = Me.TimeAfterTop, _
                                               .TimeBeforeBot = Me.TimeBeforeBot, _
                                               .TimeAfterBot = Me.TimeAfterBot}

    End Function

    ''' <summary>
    ''' A Nothing argument counts as different, so a caller with no previous options always sees a
    ''' change; minBspTrgPctg is compared as an exact Double.
    ''' </summary>
    Public Function IsDifferent(cMR As clMarkRoundingOptions) As Boolean

        If IsNothing(cMR) Then
            Return True
        ElseIf cMR.AvgTime <> Me.AvgTime Then
            Return True
        ElseIf cMR.minBspTrgPctg <> Me.minBspTrgPctg Then
            Return True
        ElseIf cMR.TimeBeforeTop <> Me.TimeBeforeTop Then
            Return True
        ElseIf cMR.TimeAfterTop <> Me.TimeAfterTop Then
            Return True
        ElseIf cMR.TimeBeforeBot <> Me.TimeBeforeBot Then
            Return True
        ElseIf cMR.TimeAfterBot <> Me.TimeAfterBot Then
            Return True
        End If

        Return False

    End Function

    Public Sub ReadFromXMLFile(XMLFilePath As String)

        Try

            Dim xR As XElement = XDocument.Load(XMLFilePath).Root

            '~~~
            Dim xOptions As XElement = Nothing
            ' Two layouts are accepted: the options element inside the first mark-rounding element
            ' under the root, or an options element directly under the root; First throws on no
            ' match, which moves on to the next attempt.
            Try
                xOptions = xR.Elements(skMarkRoundOptions).First.Element(skVersionOptionsOptions)
            Catch ex As Exception
                Try
                    xOptions = xR.Elements(skVersionOptionsOptions).First
                Catch ex2 As Exception
                End Try
            End Try
            ' Throwing here lands in the outer Catch, so a file without options resets all six
            ' fields to the fallback values instead of keeping the current ones.
            If IsNothing(xOptions) Then Throw New Exception(afic(forId.cl905))
            '~~~

            Try
                ' A missing element or attribute throws and gives 15; a value below 1 is then
                ' replaced by 30, so "0" becomes 30.
                Dim xc As XElement = xOptions.Element(skAvgTime)
                Me.AvgTime = CInt(xc.Attribute(skValue).Value)
            Catch ex As Exception
                Me.AvgTime = 15
            End Try
            If Me.AvgTime < 1 Then Me.AvgTime = 30

            ' Only this field keeps its previous value when its element is absent or unparseable;
            ' a negative percentage is clamped to 0.
            If xOptions.Elements(skminBspTrgPctg).Any Then
                Try
                    Me.minBspTrgPctg = CDbl(xOptions.Element(skminBspTrgPctg).Attribute(skValue).Value)
                    If Me.minBspTrgPctg < 0 Then Me.minBspTrgPctg = 0
                Catch ex As Exception
                End Try
            End If

            ' Missing input gives 30 and values under 5 become 10, so "3" gives 10; the next two
            ' times follow the same pattern with 45 as the fallback.
            Try
                Dim xc As XElement = xOptions.Element(skTimeBeforeTop)
                Me.TimeBeforeTop = CInt(xc.Attribute(skValue).Value)
            Catch ex As Exception
                Me.TimeBeforeTop = 30
            End Try
            If Me.TimeBeforeTop < 5 Then Me.TimeBeforeTop = 10

            Try
                Dim xc As XElement = xOptions.Element(skTimeAfterTop)
                Me.TimeAfterTop = CInt(xc.Attribute(skValue).Value)
            Catch ex As Exception
                Me.TimeAfterTop = 45
            End Try
            If Me.TimeAfterTop < 5 Then Me.TimeAfterTop = 10

            Try
                Dim xc As XElement = xOptions.Element(skTimeBeforeBot)
                Me.TimeBeforeBot = CInt(xc.Attribute(skValue).Value)
            Catch ex As Exception
                Me.TimeBeforeBot = 45
            End Try
            If Me.TimeBeforeBot < 5 Then Me.TimeBeforeBot = 10

            ' This time falls back to 45 but has no minimum check, so a value such as 2 is kept.
            Try
                Dim xc As XElement = xOptions.Element(skTimeAfterBot)
                Me.TimeAfterBot = CInt(xc.Attribute(skValue).Value)
            Catch ex As Exception
                Me.TimeAfterBot = 45
            End Try

        Catch ex2 As Exception
            Me.AvgTime = 15
            Me.TimeBeforeTop = 30
            Me.TimeAfterTop = 45
            Me.TimeBeforeBot = 45
            Me.TimeAfterBot = 45
            Me.minBspTrgPctg = 60
        End Try

    End Sub

    ''' <summary>
    ''' Appends six child elements to the caller's element in a fixed order without removing
    ''' existing children. A Nothing xMR or any other exception returns False with the message in
    ''' err.
    ''' </summary>
    Public Function WriteToXml(ByRef xMR As XElement, ByRef err As String) As Boolean

        Try
            err = ""

            Dim xc As New XElement(skAvgTime)
            xMR.Add(xc)
            Dim xa As New XAttribute(skValue, Me.AvgTime.ToString)
            xc.Add(xa)

            xc = New XElement(skTimeBeforeTop)
            xMR.Add(xc)
            xa = New XAttribute(skValue, Me.TimeBeforeTop.ToString)
            xc.Add(xa)

            xc = New XElement(skTimeAfterTop)
            xMR.Add(xc)
            xa = New XAttribute(skValue, Me.TimeAfterTop.ToString)
            xc.Add(xa)

            xc = New XElement(skTimeBeforeBot)
            xMR.Add(xc)
            xa = New XAttribute(skValue, Me.TimeBeforeBot.ToString)
            xc.Add(xa)

            xc = New XElement(skTimeAfterBot)
            xMR.Add(xc)
            xa = New XAttribute(skValue, Me.TimeAfterBot.ToString)
            xc.Add(xa)

            xc = New XElement(skminBspTrgPctg)
            xMR.Add(xc)
            xa = New XAttribute(skValue, Me.minBspTrgPctg.ToString)
            xc.Add(xa)

            Return True

        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Counts each time upward to the next multiple of rawDataFreq, so AvgTime 30 with rawDataFreq
    ''' 4 becomes 32, while a value already divisible stays. A rawDataFreq of 1 or less changes
    ''' nothing, and minBspTrgPctg is never touched.
    ''' </summary>
    Public Sub FixForRawDataFreq(rawDataFreq As Integer)

        If rawDataFreq > 1 Then
            If Me.AvgTime Mod rawDataFreq <> 0 Then
                Do While Me.AvgTime Mod rawDataFreq <> 0
                    Me.AvgTime += 1
                Loop
            End If

            If Me.TimeBeforeTop Mod rawDataFreq <> 0 Then
                Do While Me.TimeBeforeTop Mod rawDataFreq <> 0
                    Me.TimeBeforeTop += 1
                Loop
            End If
            If Me.TimeBeforeBot Mod rawDataFreq <> 0 Then
                Do While Me.TimeBeforeBot Mod rawDataFreq <> 0
                    Me.TimeBeforeBot += 1
                Loop
            End If

            If Me.TimeAfterTop Mod rawDataFreq <> 0 Then
                Do While Me.TimeAfterTop Mod rawDataFreq <> 0
                    Me.TimeAfterTop += 1
                Loop
            End If
            If Me.TimeAfterBot Mod rawDataFreq <> 0 Then
                Do While Me.TimeAfterBot Mod rawDataFreq <> 0
                    Me.TimeAfterBot += 1
                Loop
            End If

        End If

    End Sub

    '========================================================================================================
    Public AvgTime As Integer
    Public minBspTrgPctg As Double

    Public TimeBeforeTop As Integer
    Public TimeAfterTop As Integer
    Public TimeBeforeBot As Integer
    Public TimeAfterBot As Integer
    '========================================================================================================

End Class

End Namespace
