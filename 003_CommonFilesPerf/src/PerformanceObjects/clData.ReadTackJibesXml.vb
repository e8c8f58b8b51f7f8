' Reads tack/jibe events, deleted tack/jibe times and mark roundings from a boat-day XML file into
' arrays for the partial class clData. Each function follows the same path: it checks that the
' file exists, loads it with XDocument, finds one container element under the root, and converts
' each child element's attributes. Where an attribute is missing or cannot be converted, it falls
' back to a default from the options. A bad element is skipped, either silently or with a message
' appended to ErrMsg, so a partly broken file still yields its readable events. Tack/jibe and
' mark-rounding results are finally sorted through their collection classes.
Imports System.Drawing.Text
Imports System.Xml
Imports System.Xml.XPath
Imports CommonFilesPerf.DefaultColorsAndSymbology
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports MathNet.Numerics.Distributions
Imports Newtonsoft.Json.Linq
Imports TenTec.Windows.iGridLib

Namespace PerformanceObjects
Partial Public Class clData

#Region "Tack and Jibe functions and subs"

    ''' <summary>
    ''' Returns Nothing when nothing could be read, with ErrMsg set for file or load failures;
    ''' problems with single elements are appended to ErrMsg while the other elements still load.
    ''' DayStart and DayStop bound the kept events inclusively, and DateTime.MinValue for either
    ''' turns that bound off. A rawDataFreq above 1 passes event times through RoundSeconds and
    ''' rounds durations to multiples of it; 0 or 1 leaves them as read.
    ''' </summary>
    Public Function ReadTackJibesFromXMLFile(ByVal XMLFilePath As String, ByVal DayStart As DateTime, ByVal DayStop As DateTime, ByVal tjOp As clTackJibeOptions, ByVal rawDataFreq As Integer, ByRef ErrMsg As String) As clTackJibe()
        ReadTackJibesFromXMLFile = Nothing
        Dim iClTackJibe As CommonFilesPerf.PerformanceObjects.clTackJibe
        ErrMsg = ""
        If System.IO.File.Exists(XMLFilePath) = False Then
            ErrMsg = "Error in ReadTakeJibesFromXMLFile: Couldn't find file: " + XMLFilePath
            Exit Function
        End If
        ' A missing options object is replaced by a new default one, so the fallback lookups below
        ' have an object to read from.
        If IsNothing(tjOp) Then
            tjOp = New clTackJibeOptions
        End If
        Dim iXMLDoc As XDocument
        Try
            iXMLDoc = XDocument.Load(XMLFilePath)
        Catch ex As Exception
            ErrMsg = "Error in ReadTakeJibesFromXMLFile loading XML file: " + ex.Message
            Exit Function
        End Try
        Dim eleTackJibes As XElement
        Try
            ' A missing container, or one with no TackJibe children, is not treated as an error:
            ' the function returns Nothing and ErrMsg stays empty.
            eleTackJibes = iXMLDoc.Root.Element("TackJibes")
            If IsNothing(eleTackJibes) OrElse eleTackJibes.Elements("TackJibe").Count = 0 Then
                Exit Function
            End If
        Catch ex As Exception
            ErrMsg = "Error in ReadTakeJibesFromXMLFile getting element ""TackJibes"": " + ex.Message
            Exit Function
        End Try
        ' Each TackJibe element becomes one clTackJibe. Any exception not caught by an inner
        ' handler, for example from a missing IsTack attribute, reaches the outer handler, which
        ' reports it and drops only that element.
        For Each iTackToeGraph In eleTackJibes.Elements("TackJibe")
            Try
                iClTackJibe = New clTackJibe
                Try
                    ' The attribute string is converted implicitly to a Date; a missing attribute
                    ' or unparsable text skips the element without any message.
                    iClTackJibe.DateTime = iTackToeGraph.Attribute("DateTime").Value
                    ' The time is rounded before the range test, so the DayStart/DayStop
                    ' comparison sees the rounded value, and rounding can move an event near a
                    ' bound to either side of it.
                    If rawDataFreq > 1 Then
                        iClTackJibe.DateTime = RoundSeconds(iClTackJibe.DateTime, rawDataFreq)
                    End If
                Catch ex As Exception
                    Continue For
                End Try
                ' Both bounds are inclusive: an event exactly at DayStart or DayStop is kept.
                If DayStart <> DateTime.MinValue AndAlso iClTackJibe.DateTime < DayStart Then
                    Continue For
                End If
                If DayStop <> DateTime.MinValue AndAlso iClTackJibe.DateTime > DayStop Then
                    Continue For
                End If
                ' Only the text true, in any letter case, marks a tack; any other value counts as
                ' a jibe.
                iClTackJibe.IsTack = iTackToeGraph.Attribute("IsTack").Value.ToLower = "true"
                ' A value that is present but unconvertible falls back the same way as an absent
                ' one: to the tack or jibe default from tjOp, chosen by IsTack. IIf returns
                ' Object, so the chosen default is converted on assignment.
                If iTackToeGraph.Attributes("TimeBefore").Any Then
                    Try
                        iClTackJibe.TimeBeforeSeconds = iTackToeGraph.Attribute("TimeBefore").Value
                    Catch ex As Exception
                        iClTackJibe.TimeBeforeSeconds = IIf(iClTackJibe.IsTack, tjOp.TimeBeforeTack, tjOp.TimeBeforeJibe)
                    End Try
                Else
                    iClTackJibe.TimeBeforeSeconds = IIf(iClTackJibe.IsTack, tjOp.TimeBeforeTack, tjOp.TimeBeforeJibe)
                End If
                If iTackToeGraph.Attributes("TimeAfter").Any Then
                    Try
                        iClTackJibe.TimeAfterSeconds = iTackToeGraph.Attribute("TimeAfter").Value
                    Catch ex As Exception
                        iClTackJibe.TimeAfterSeconds = IIf(iClTackJibe.IsTack, tjOp.TimeAfterTack, tjOp.TimeAfterJibe)
                    End Try
                Else
                    iClTackJibe.TimeAfterSeconds = IIf(iClTackJibe.IsTack, tjOp.TimeAfterTack, tjOp.TimeAfterJibe)
                End If
                ' AvgTime follows the same present, unconvertible or absent pattern, with
                ' AvgTimeTack or AvgTimeJibe as the fallback.
                If iTackToeGraph.Attributes("AvgTime").Any Then
                    Try
                        iClTackJibe.AvgTime = iTackToeGraph.Attribute("AvgTime").Value
                    Catch ex As Exception
                        If iClTackJibe.IsTack Then
                            iClTackJibe.AvgTime = tjOp.AvgTimeTack
                        Else
                            iClTackJibe.AvgTime = tjOp.AvgTimeJibe
                        End If
                    End Try
                Else
                    If iClTackJibe.IsTack Then
                        iClTackJibe.AvgTime = tjOp.AvgTimeTack
                    Else
                        iClTackJibe.AvgTime = tjOp.AvgTimeJibe
                    End If
                End If
                ' FixWind has a single default, shared by tacks and jibes.
                If iTackToeGraph.Attributes("FixWind").Any Then
                    Try
                        iClTackJibe.FixWind = iTackToeGraph.Attribute("FixWind").Value
                    Catch ex As Exception
                        iClTackJibe.FixWind = tjOp.FixWindAfter
                    End Try
                Else
                    iClTackJibe.FixWind = tjOp.FixWindAfter
                End If
                ' IsValid is read only when IsValidCalib is absent; with neither attribute, the
                ' property keeps the value a new clTackJibe starts with.
                If iTackToeGraph.Attributes("IsValidCalib").Any = True Then
                    iClTackJibe.IsValidCalib = iTackToeGraph.Attribute("IsValidCalib").Value.ToLower = "true"
                ElseIf iTackToeGraph.Attributes("IsValid").Any = True Then
                    iClTackJibe.IsValidCalib = iTackToeGraph.Attribute("IsValid").Value.ToLower = "true"
                End If
                ' Without its own attribute, performance validity copies the calibration validity
                ' just set, so a file that has only IsValid drives both flags.
                If iTackToeGraph.Attributes("IsValidPerf").Any = True Then
                    iClTackJibe.IsValidPerf = iTackToeGraph.Attribute("IsValidPerf").Value.ToLower = "true"
                Else
                    iClTackJibe.IsValidPerf = iClTackJibe.IsValidCalib
                End If
                Try
                    ' IsDeleted changes only when the attribute exists; otherwise the new object's
                    ' initial value stays.
                    If IsNothing(iTackToeGraph.Attribute("IsDeleted")) = False Then
                        If IsNothing(iTackToeGraph.Attribute("IsDeleted").Value) = False Then
                            iClTackJibe.IsDeleted = iTackToeGraph.Attribute("IsDeleted").Value.ToLower = "true"
                        End If
                    End If
                Catch ex As Exception
                    iClTackJibe.IsDeleted = False
                End Try
                Try
                    ' An ErrCode that does not convert to the property's type is ignored, and the
                    ' property keeps its initial value.
                    If iTackToeGraph.Attributes("ErrCode").Any = True Then
                        iClTackJibe.ErrCode = iTackToeGraph.Attribute("ErrCode").Value
                    End If
                Catch ex As Exception
                End Try
                Try
                    If iTackToeGraph.Attributes("ErrMsg").Any = True Then
                        ' The stored message text goes through HTMLToCharCodes; if that throws,
                        ' the event's ErrMsg keeps its initial value.
                        iClTackJibe.ErrMsg = HTMLToCharCodes(iTackToeGraph.Attribute("ErrMsg").Value)
                    End If
                Catch ex As Exception

                End Try
                ' The result array grows by one slot per accepted element, starting from Nothing,
                ' so it holds exactly the events that passed every check, in file order until the
                ' sort below.
                If IsNothing(ReadTackJibesFromXMLFile) Then
                    ReDim ReadTackJibesFromXMLFile(0)
                Else
                    ReDim Preserve ReadTackJibesFromXMLFile(UBound(ReadTackJibesFromXMLFile) + 1)
                End If
                ReadTackJibesFromXMLFile.SetValue(iClTackJibe, UBound(ReadTackJibesFromXMLFile))
            Catch ex As Exception
                ' Messages are joined with a line feed (character 10), with no separator before
                ' the first one.
                ErrMsg = ErrMsg & IIf(ErrMsg <> "", ChrW(10), "") & "Error reading TackJibe: " & ex.Message
            End Try
        Next
        If IsNothing(ReadTackJibesFromXMLFile) = False Then
            ' The second pass runs whenever at least one event was read, so a lone event also
            ' gets this rounding of its timing values.
            If ReadTackJibesFromXMLFile.Length >= 1 Then
                Dim iClTackJibes As New clTackJibes
                ' tjs refers to the same array as the result, so the rounding below changes the
                ' objects already collected.
                Dim tjs() As clTackJibe = ReadTackJibesFromXMLFile
                For ic = 0 To UBound(tjs)
                    If (rawDataFreq > 1) Then
                        ' DateTime was already passed through RoundSeconds when it was read; here
                        ' it goes through the same call again.
                        tjs(ic).DateTime = RoundSeconds(tjs(ic).DateTime, rawDataFreq)
                        ' Durations are rounded to the nearest multiple of rawDataFreq: with
                        ' rawDataFreq 4, a TimeBefore of 13 gives 13/4 = 3.25, which rounds to 3,
                        ' giving 12.
                        tjs(ic).TimeBeforeSeconds = JalneRel.Misc.MathRound(tjs(ic).TimeBeforeSeconds / rawDataFreq, 0) * rawDataFreq
                        tjs(ic).TimeAfterSeconds = JalneRel.Misc.MathRound(tjs(ic).TimeAfterSeconds / rawDataFreq, 0) * rawDataFreq
                        tjs(ic).AvgTime = JalneRel.Misc.MathRound(tjs(ic).AvgTime / rawDataFreq, 0) * rawDataFreq
                        ' An AvgTime shorter than one sample interval can round to 0, so it is
                        ' raised to rawDataFreq: AvgTime 1 with rawDataFreq 4 gives 0.25, which
                        ' rounds to 0 and is then clamped to 4.
                        If tjs(ic).AvgTime < rawDataFreq Then
                            tjs(ic).AvgTime = rawDataFreq
                        End If
                    End If
                    iClTackJibes.Add(tjs(ic))
                Next
                ' The TJ array of clTackJibes replaces the result, so the returned order is
                ' whatever that class's Sort defines, not file order.
                iClTackJibes.Sort()
                ReadTackJibesFromXMLFile = iClTackJibes.TJ
            End If
        End If

    End Function
    ''' <summary>
    ''' Collects only the DateTime of each TackJibe element under DeletedTackJibes, with the same
    ''' file, load and container handling as ReadTackJibesFromXMLFile; no date range is applied.
    ''' Returns Nothing when no dates were read.
    ''' </summary>
    Public Function ReadDeletedTackJibesFromXMLFile(ByVal XMLFilePath As String, ByVal rawDataFreq As Integer, ByRef ErrMsg As String) As DateTime()
        ReadDeletedTackJibesFromXMLFile = Nothing
        ErrMsg = ""
        If System.IO.File.Exists(XMLFilePath) = False Then
            ErrMsg = "Error in ReadDeletedTakeJibesFromXMLFile: Couldn't find file: " + XMLFilePath
            Exit Function
        End If
        Dim iXMLDoc As XDocument
        Try
            iXMLDoc = XDocument.Load(XMLFilePath)
        Catch ex As Exception
            ErrMsg = "Error in ReadDeletedTakeJibesFromXMLFile loading XML file: " + ex.Message
            Exit Function
        End Try
        Dim eleDelTackJibes As XElement
        Try
            eleDelTackJibes = iXMLDoc.Root.Element("DeletedTackJibes")
            If IsNothing(eleDelTackJibes) OrElse eleDelTackJibes.Elements("TackJibe").Count = 0 Then
                Exit Function
            End If
        Catch ex As Exception
            ErrMsg = "Error in ReadDeletedTakeJibesFromXMLFile getting element ""DeletedTackJibes"": " + ex.Message
            Exit Function
        End Try
        For Each iTackToeGraph In eleDelTackJibes.Elements("TackJibe")
            Try
                Dim iDateTime As DateTime
                ' A missing or unparsable DateTime throws, and the handler below reports it for
                ' that element and skips it, unlike the silent skip in ReadTackJibesFromXMLFile.
                iDateTime = iTackToeGraph.Attribute("DateTime").Value
                If IsNothing(ReadDeletedTackJibesFromXMLFile) Then
                    ReDim ReadDeletedTackJibesFromXMLFile(0)
                Else
                    ReDim Preserve ReadDeletedTackJibesFromXMLFile(UBound(ReadDeletedTackJibesFromXMLFile) + 1)
                End If
                ' Uses the same RoundSeconds call as ReadTackJibesFromXMLFile, so deleted and live
                ' times read with the same rawDataFreq are rounded alike.
                If (rawDataFreq > 1) Then
                    iDateTime = RoundSeconds(iDateTime, rawDataFreq)
                End If
                ' Dates stay in file order; unlike the other readers, this one applies no sort.
                ReadDeletedTackJibesFromXMLFile.SetValue(iDateTime, UBound(ReadDeletedTackJibesFromXMLFile))
            Catch ex As Exception
                ErrMsg = ErrMsg & IIf(ErrMsg <> "", ChrW(10), "") & "Error reading TackJibe: " & ex.Message
            End Try
        Next

    End Function

#End Region

#Region "MarkRounding functions and subs"
    ''' <summary>
    ''' Reads MarkRounding elements the way ReadTackJibesFromXMLFile reads tack/jibes, but times are
    ''' not rounded, and the DayStart/DayStop filter applies only when
    ''' bExcludeMarkRoundingsOutsideBoatDay is True. Every element reads minBspTrgPctg from
    ''' DefaultMarkRoundingOptions, so if that object is Nothing each element fails and is reported
    ''' in ErrMsg.
    ''' </summary>
    Public Function ReadMarkRoundingsFromXMLFile(ByVal XMLFilePath As String, ByVal DayStart As DateTime, ByVal DayStop As DateTime, ByVal DefaultMarkRoundingOptions As clMarkRoundingOptions, ByVal bExcludeMarkRoundingsOutsideBoatDay As Boolean, ByRef ErrMsg As String) As clMarkRounding()
        ReadMarkRoundingsFromXMLFile = Nothing
        Dim iClMarkRounding As clMarkRounding
        ErrMsg = ""
        If System.IO.File.Exists(XMLFilePath) = False Then
            ErrMsg = "Error in ReadMarkRoundingsFromXMLFile: Couldn't find file: " + XMLFilePath
            Exit Function
        End If
        Dim iXMLDoc As XDocument
        Try
            iXMLDoc = XDocument.Load(XMLFilePath)
        Catch ex As Exception
            ErrMsg = "Error in ReadMarkRoundingsFromXMLFile loading XML file: " + ex.Message
            Exit Function
        End Try
        Dim eleMarkRoundings As XElement
        Try
            eleMarkRoundings = iXMLDoc.Root.Element("MarkRoundings")
            If IsNothing(eleMarkRoundings) OrElse eleMarkRoundings.Elements("MarkRounding").Count = 0 Then
                Exit Function
            End If
        Catch ex As Exception
            ErrMsg = "Error in ReadMarkRoundingsFromXMLFile getting element ""MarkRoundings"": " + ex.Message
            Exit Function
        End Try
        For Each iMarkRoundingGraph In eleMarkRoundings.Elements("MarkRounding")
            Try
                iClMarkRounding = New clMarkRounding
                Try
                    ' As for tack/jibes, a missing or unparsable DateTime drops the element
                    ' without a message.
                    iClMarkRounding.DateTime = iMarkRoundingGraph.Attribute("DateTime").Value
                Catch ex As Exception
                    Continue For
                End Try
                ' Events outside DayStart..DayStop are skipped at this point with a message, only
                ' when bExcludeMarkRoundingsOutsideBoatDay is set. A MinValue bound is not applied.
                If bExcludeMarkRoundingsOutsideBoatDay AndAlso DayStart <> DateTime.MinValue AndAlso iClMarkRounding.DateTime < DayStart Then
                    ErrMsg = ErrMsg & IIf(ErrMsg <> "", ChrW(10), "") & "MarkRounding at " & iClMarkRounding.DateTimeStr & " is before the start of the Boat Day, skipping."
                    Continue For
                End If
                If bExcludeMarkRoundingsOutsideBoatDay AndAlso DayStop <> DateTime.MinValue AndAlso iClMarkRounding.DateTime > DayStop Then
                    ErrMsg = ErrMsg & IIf(ErrMsg <> "", ChrW(10), "") & "MarkRounding at " & iClMarkRounding.DateTimeStr & " is after the end of the Boat Day, skipping."
                    Continue For
                End If
                ' A missing IsTopMark attribute throws and is reported by the outer handler; any
                ' value other than true, in any letter case, means a bottom mark.
                iClMarkRounding.IsTopMark = iMarkRoundingGraph.Attribute("IsTopMark").Value.ToLower = "true"
                ' The fallbacks for TimeBefore and TimeAfter pick the top or bottom default from
                ' the options, chosen by IsTopMark.
                If iMarkRoundingGraph.Attributes("TimeBefore").Any Then
                    Try
                        iClMarkRounding.TimeBeforeSeconds = iMarkRoundingGraph.Attribute("TimeBefore").Value
                    Catch ex As Exception
                        iClMarkRounding.TimeBeforeSeconds = IIf(iClMarkRounding.IsTopMark, DefaultMarkRoundingOptions.TimeBeforeTop, DefaultMarkRoundingOptions.TimeBeforeBot)
                    End Try
                Else
                    iClMarkRounding.TimeBeforeSeconds = IIf(iClMarkRounding.IsTopMark, DefaultMarkRoundingOptions.TimeBeforeTop, DefaultMarkRoundingOptions.TimeBeforeBot)
                End If
                If iMarkRoundingGraph.Attributes("TimeAfter").Any Then
                    Try
                        iClMarkRounding.TimeAfterSeconds = iMarkRoundingGraph.Attribute("TimeAfter").Value
                    Catch ex As Exception
                        iClMarkRounding.TimeAfterSeconds = IIf(iClMarkRounding.IsTopMark, DefaultMarkRoundingOptions.TimeAfterTop, DefaultMarkRoundingOptions.TimeAfterBot)
                    End Try
                Else
                    iClMarkRounding.TimeAfterSeconds = IIf(iClMarkRounding.IsTopMark, DefaultMarkRoundingOptions.TimeAfterTop, DefaultMarkRoundingOptions.TimeAfterBot)
                End If
                ' AvgTime has a single default for both kinds of mark.
                If iMarkRoundingGraph.Attributes("AvgTime").Any Then
                    Try
                        iClMarkRounding.AvgTime = iMarkRoundingGraph.Attribute("AvgTime").Value
                    Catch ex As Exception
                        iClMarkRounding.AvgTime = DefaultMarkRoundingOptions.AvgTime
                    End Try
                Else
                    iClMarkRounding.AvgTime = DefaultMarkRoundingOptions.AvgTime
                End If
                ' minBspTrgPctg is not read from the file; every rounding takes the value from the
                ' options.
                iClMarkRounding.minBspTrgPctg = DefaultMarkRoundingOptions.minBspTrgPctg
                Try
                    ' Validity is False when the attribute is absent or cannot be read.
                    If iMarkRoundingGraph.Attributes("IsValid").Any Then
                        iClMarkRounding.IsValid = iMarkRoundingGraph.Attribute("IsValid").Value.ToLower = "true"
                    Else
                        iClMarkRounding.IsValid = False
                    End If
                Catch ex As Exception
                    iClMarkRounding.IsValid = False
                End Try
                Try
                    ' AddedByUser follows the same rule: only an attribute reading true, in any
                    ' letter case, sets it.
                    If iMarkRoundingGraph.Attributes("AddedByUser").Any Then
                        iClMarkRounding.AddedByUser = iMarkRoundingGraph.Attribute("AddedByUser").Value.ToLower = "true"
                    Else
                        iClMarkRounding.AddedByUser = False
                    End If
                Catch ex As Exception
                    iClMarkRounding.AddedByUser = False
                End Try
                ' ErrCode and ErrMsg are read without checking that the attribute exists; a
                ' missing attribute throws, and the empty handler leaves the property at its
                ' initial value.
                Try
                    iClMarkRounding.ErrCode = iMarkRoundingGraph.Attribute("ErrCode").Value
                Catch ex As Exception
                End Try
                Try

                    iClMarkRounding.ErrMsg = HTMLToCharCodes(iMarkRoundingGraph.Attribute("ErrMsg").Value)
                Catch ex As Exception

                End Try
                If bExcludeMarkRoundingsOutsideBoatDay Then
                    If DayStart <> DateTime.MinValue AndAlso iClMarkRounding.DateTime < DayStart Then
                        ErrMsg = ErrMsg & IIf(ErrMsg <> "", ChrW(10), "") & "MarkRounding at " & iClMarkRounding.DateTimeStr & " is before the start of the Boat Day, skipping."
                    ElseIf DayStop <> DateTime.MinValue AndAlso iClMarkRounding.DateTime > DayStop Then
                        ErrMsg = ErrMsg & IIf(ErrMsg <> "", ChrW(10), "") & "MarkRounding at " & iClMarkRounding.DateTimeStr & " is after the end of the Boat Day, skipping."
                    End If
                End If
                ' Uses the same one-slot-at-a-time growth as the tack/jibe reader, keeping
                ' accepted roundings in file order.
                If IsNothing(ReadMarkRoundingsFromXMLFile) Then
                    ReDim ReadMarkRoundingsFromXMLFile(0)
                Else
                    ReDim Preserve ReadMarkRoundingsFromXMLFile(UBound(ReadMarkRoundingsFromXMLFile) + 1)
                End If
                ReadMarkRoundingsFromXMLFile.SetValue(iClMarkRounding, UBound(ReadMarkRoundingsFromXMLFile))
            Catch ex As Exception
                ' Failures are joined to earlier messages with a line feed, and only the failing
                ' element is dropped.
                ErrMsg = ErrMsg & IIf(ErrMsg <> "", ChrW(10), "") & "Error reading MarkRounding: " & ex.Message
            End Try
        Next
        If IsNothing(ReadMarkRoundingsFromXMLFile) = False Then
            ' Sorting is done only for two or more roundings; a single rounding is returned in the
            ' array built above.
            If ReadMarkRoundingsFromXMLFile.Length > 1 Then
                Dim iClMarkRoundings As New clMarkRoundings
                For ic = 0 To UBound(ReadMarkRoundingsFromXMLFile)
                    iClMarkRoundings.Add(ReadMarkRoundingsFromXMLFile.ElementAt(ic))
                Next
                iClMarkRoundings.Sort()
                ' The sorted MR array of clMarkRoundings replaces the result, so its order follows
                ' that class's Sort.
                ReadMarkRoundingsFromXMLFile = iClMarkRoundings.MR
            End If
        End If
    End Function
#End Region


End Class
End Namespace
