' Holds the display and log-parsing settings for one additional boat track, and converts them to
' and from an XML element. ToXML writes a fixed layout of attributes and child elements. FromXML
' reads that layout back into the same fields, falls back to defaults for most missing or
' unreadable parts, and reports problems through its ByRef err string. The date/time and position
' element forms written depend on the bDateTimeInSameField and bGPSLatLonInSameField flags of
' PerfVarSettings, and FromXML sets those flags from whichever form it finds. A private dictionary
' maps variable names to log labels; Clone and both XML methods reach it only through AddVariable,
' HasVariable and GetLabel.
Imports System.Drawing
Imports CommonFilesUtil.modUtilities
Namespace PerformanceObjects
''' <summary>
''' A mutable settings object whose public fields callers read and write directly; only the
''' variable-to-label map is private.
''' </summary>
Public Class clOtherBoatTrackSettings
    Public LogFilePath As String
    Public CalibFilePath As String = ""
    Public PerfVarSettings As New clPerfVarSettings
    ''' <summary>
    ''' FromXML always sets alpha to 255 when it reads a colour, and ToXML writes only the red,
    ''' green and blue channels.
    ''' </summary>
    Public Colour As Color = Color.Red
    Public IsMonohull As Boolean = True
    ''' <summary>
    ''' The 60 and 18 defaults are also the values FromXML falls back to when a stored length or
    ''' width is zero or negative.
    ''' </summary>
    Public BoatLengthFt As Double = 60.0
    Public BoatWidthFt As Double = 18.0
    Public BoatGpsOffsetFromBowFt As Double = 0.0
    Public TimeShiftSeconds As Integer = 0
    Public TrackName As String = ""
    Public BoatLabelVisible As Boolean = True

    Public WindArrowVisible As Boolean = False
    ''' <summary>
    ''' Each arrow label type starts at None; FromXML changes it only when the stored text matches
    ''' an enum name.
    ''' </summary>
    Public WindArrowLabelType As ArrowLabelDisplayType = ArrowLabelDisplayType.None
    Public HDGArrowVisible As Boolean = False
    Public HDGArrowLabelType As ArrowLabelDisplayType = ArrowLabelDisplayType.None
    Public CogArrowVisible As Boolean = False
    Public CogArrowLabelType As ArrowLabelDisplayType = ArrowLabelDisplayType.None

    Public InterpolateGaps As Boolean = False
    ''' <summary>
    ''' 10 is also the value FromXML restores whenever the InterpolateGaps element is missing or
    ''' cannot be parsed.
    ''' </summary>
    Public InterpolateGapSeconds As Integer = 10

    ''' <summary>
    ''' Maps a variable name, in the casing passed to AddVariable, to its label in the log. The
    ''' default Dictionary comparer is case-sensitive, so "Speed" and "speed" are separate keys.
    ''' </summary>
    Dim varLabels As New Dictionary(Of String, String)

    ''' <summary>
    ''' Builds a new instance field by field. It uses PerfVarSettings.Clone instead of assigning the
    ''' same reference.
    ''' </summary>
    Public Function Clone() As clOtherBoatTrackSettings
        Dim op As New clOtherBoatTrackSettings
        op.LogFilePath = LogFilePath
        op.PerfVarSettings = PerfVarSettings.Clone()
        op.Colour = Colour
        op.IsMonohull = IsMonohull
        op.BoatLengthFt = BoatLengthFt
        op.BoatWidthFt = BoatWidthFt
        op.BoatGpsOffsetFromBowFt = BoatGpsOffsetFromBowFt
        op.TimeShiftSeconds = TimeShiftSeconds
        op.TrackName = TrackName
        op.WindArrowVisible = WindArrowVisible
        op.WindArrowLabelType = WindArrowLabelType
        op.HDGArrowVisible = HDGArrowVisible
        op.HDGArrowLabelType = HDGArrowLabelType
        op.CogArrowVisible = CogArrowVisible
        op.CogArrowLabelType = CogArrowLabelType
        op.InterpolateGaps = InterpolateGaps
        op.InterpolateGapSeconds = InterpolateGapSeconds

        op.HasExpeditionBoatFilter = HasExpeditionBoatFilter
        op.ExpeditionBoatFilterNumber = ExpeditionBoatFilterNumber

        ' Re-adding through AddVariable fills the new object's own dictionary, so later label
        ' changes on either copy do not affect the other.
        If varLabels.Count > 0 Then
            For Each varName In varLabels.Keys
                op.AddVariable(varName, varLabels(varName))
            Next

        End If
        Return op
    End Function
    ''' <summary>
    ''' Default property, so settings("name") returns whether a label is stored for that name; it
    ''' does not return the label.
    ''' </summary>
    Default Public ReadOnly Property HasVariable(ByVal varName As String) As Boolean
        Get
            Return varLabels.ContainsKey(varName)
        End Get
    End Property
    ''' <summary>
    ''' Returns "" for an unknown name, which looks the same as a stored empty label; use
    ''' HasVariable to tell the two apart.
    ''' </summary>
    Public ReadOnly Property GetLabel(ByVal varName As String) As String
        Get
            If Not varLabels.ContainsKey(varName) Then Return ""
            Return varLabels(varName)
        End Get
    End Property
    Public Sub RemoveVariable(ByVal variable As String)
        ' The ContainsKey guard makes removing an absent name a no-op.
        If varLabels.ContainsKey(variable) Then varLabels.Remove(variable)
    End Sub
    Public Sub ClearAllVariables()
        ' Replaces the dictionary with a new empty one instead of clearing it in place.
        varLabels = New Dictionary(Of String, String)
    End Sub

    Public Sub AddVariable(ByVal variable As String, ByVal label As String)
        ' Removing first lets AddVariable overwrite an existing name, where Dictionary.Add alone
        ' would throw on a duplicate key. The last label added wins.
        RemoveVariable(variable)
        varLabels.Add(variable, label)

    End Sub
    Public Function GetVariables() As String()
        ' Returns Nothing, not an empty array, when no variables are stored, so callers must test
        ' for Nothing before looping.
        If varLabels.Count = 0 Then Return Nothing
        Return varLabels.Keys.ToArray
    End Function

    ''' <summary>
    ''' Clone copies these two fields, but neither ToXML nor FromXML reads or writes them.
    ''' </summary>
    Public HasExpeditionBoatFilter As Boolean = False
    Public ExpeditionBoatFilterNumber As Integer = 0

    Public ReadOnly Property FilterByVariable As Boolean
        Get
            ' Reports the same value as HasExpeditionBoatFilter.
            Return HasExpeditionBoatFilter

        End Get
    End Property

    ''' <summary>
    ''' Reads the layout ToXML writes. Optional parts fall back to defaults on their own, while a
    ''' failure in the date/time or position part is recorded in err. Fields set before a thrown
    ''' error keep their new values.
    ''' </summary>
    Public Sub FromXML(ByVal xInput As XElement, ByRef err As String)
        ' err starts empty on each call; later messages are appended with vbCrLf when err already
        ' holds text.
        err = ""
        Try
            Dim el As XElement
            Try
                ' HTMLToCharCodes is paired with the CharCodesToHTML call ToXML applies to the
                ' same attribute.
                TrackName = HTMLToCharCodes(xInput.Attribute("n").Value)
            Catch ex As Exception
                TrackName = "Boat"
                err = "Could not read the number of the boat, setting to Boat"
            End Try
            Try
                ' A missing or non-Boolean attribute gives False, even though the field's default
                ' is True.
                BoatLabelVisible = CBool(xInput.Attribute("bLblV").Value)
            Catch ex As Exception
                BoatLabelVisible = False
            End Try

            Try

                ' If the element is missing, el is Nothing and el.Attribute throws; the Catch then
                ' sets an empty path.
                el = xInput.Element("LogFilePath")
                LogFilePath = HTMLToCharCodes(el.Attribute("v").Value)
            Catch ex As Exception
                LogFilePath = ""
            End Try


            Try
                el = xInput.Element("FieldSeparator")
                ' The separator is stored as written, with no decoding; "," is used when it cannot
                ' be read.
                PerfVarSettings.FieldSeparator = el.Attribute("v").Value
            Catch ex As Exception
                PerfVarSettings.FieldSeparator = ","
            End Try

            ' Select Case True runs the first Case whose expression is True. The split TimeVar
            ' form is therefore checked before the combined DateTimeExpVar form, and if neither
            ' exists no date/time setting changes.
            Select Case True
                ' If there is no DateTime element, First throws. The outer Catch then puts that
                ' message in err, and nothing after this point is read.
                Case xInput.Elements("DateTime").First.Elements("TimeVar").Any
                    el = xInput.Elements("DateTime").First.Element("TimeVar")
                    ' bBG is read here from TimeVar and again below from DateVar, because ToXML
                    ' writes it on both elements.
                    If el.Attributes("bBG").Any Then
                        Try
                            PerfVarSettings.bDateTimeBravo = CBool(el.Attribute("bBG").Value)
                        Catch ex As Exception
                            PerfVarSettings.bDateTimeBravo = False
                        End Try
                    Else
                        PerfVarSettings.bDateTimeBravo = False
                    End If

                    PerfVarSettings.pvTime.Name = "time"
                    Try

                        PerfVarSettings.pvTime.LabelInLog = el.Attribute("v").Value
                    Catch ex As Exception
                        err &= IIf(err = "", "", vbCrLf) & "Could Time variable in settings file: " & ex.Message
                        ' Exit Select leaves the rest of the date settings and
                        ' bDateTimeInSameField as they were.
                        Exit Select

                    End Try
                    el = xInput.Elements("DateTime").First.Element("DateVar")
                    If IsNothing(el) Then
                        err &= IIf(err = "", "", vbCrLf) & "Could not find Date variable in settings file"
                        Exit Select

                    End If

                    PerfVarSettings.pvDate.Name = "date"
                    Try

                        PerfVarSettings.pvDate.LabelInLog = el.Attribute("v").Value
                    Catch ex As Exception
                        err &= IIf(err = "", "", vbCrLf) & "Could DateVariable in settings file: " & ex.Message
                        Exit Select
                    End Try

                    If el.Attributes("bUSDate").Any Then
                        PerfVarSettings.bAmericanDate = CBool(el.Attribute("bUSDate").Value.ToString)
                    Else
                        PerfVarSettings.bAmericanDate = False
                    End If
                    ' DateVar is consulted only when TimeVar did not already give True, so True on
                    ' either element wins. For example, TimeVar without bBG and DateVar with
                    ' bBG="True" gives True.
                    If Not PerfVarSettings.bDateTimeBravo Then
                        If el.Attributes("bBG").Any Then
                            Try
                                PerfVarSettings.bDateTimeBravo = CBool(el.Attribute("bBG").Value)
                            Catch ex As Exception
                                PerfVarSettings.bDateTimeBravo = False
                            End Try
                        Else
                            PerfVarSettings.bDateTimeBravo = False
                        End If
                    End If
                    ' Marks the split form, which ToXML uses to choose between writing
                    ' DateVar/TimeVar and writing DateTimeExpVar.
                    PerfVarSettings.bDateTimeInSameField = False

                Case xInput.Elements("DateTime").First.Elements("DateTimeExpVar").Any
                    el = xInput.Elements("DateTime").First.Element("DateTimeExpVar")
                    If IsNothing(el) Then
                        err &= IIf(err = "", "", vbCrLf) & "Could not find Date variable in settings file"
                        Exit Select

                    End If

                    PerfVarSettings.pvDateTime.Name = "datetime"

                    Try

                        PerfVarSettings.pvDateTime.LabelInLog = el.Attribute("v").Value
                    Catch ex As Exception
                        err &= IIf(err = "", "", vbCrLf) & "Could DateVariable in settings file: " & ex.Message
                        Exit Select
                    End Try
                    ' bExp is absent when False, because ToXML writes it only when True, so
                    ' absence reads as False.
                    If el.Attributes("bExp").Any Then
                        Try
                            PerfVarSettings.bDateTimeExpedition = CBool(el.Attribute("bExp").Value)
                        Catch ex As Exception
                            PerfVarSettings.bDateTimeExpedition = False
                        End Try
                    Else
                        PerfVarSettings.bDateTimeExpedition = False
                    End If
                    If el.Attributes("bUSDate").Any Then
                        PerfVarSettings.bAmericanDate = CBool(el.Attribute("bUSDate").Value.ToString)
                    Else
                        PerfVarSettings.bAmericanDate = False
                    End If
                    ' Set only after the label is read, so an Exit Select above leaves the
                    ' previous flag.
                    PerfVarSettings.bDateTimeInSameField = True
            End Select


            ' The presence of a LatVar element chooses the split latitude/longitude form. Without
            ' LatVar or GPSVar, the position settings and bGPSLatLonInSameField are left
            ' untouched.
            If xInput.Elements("Position").First.Elements("LatVar").Any Then

                ' LonVar is read first. If it is missing, el is Nothing and the attribute read
                ' throws, which is rethrown with a longitude message and ends up in err through
                ' the outer Catch.
                el = xInput.Elements("Position").First.Element("LonVar")
                PerfVarSettings.pvGPSLon.Name = "longitude"
                PerfVarSettings.pvGPSLon.VariableType = PerfVarTypeEnum.GPSPos
                Try

                    PerfVarSettings.pvGPSLon.LabelInLog = el.Attribute("v").Value
                Catch ex As Exception
                    ' Unlike the optional parts, a bad position throws. This ends the whole read,
                    ' so colour, icon, arrows and later parts keep their previous values.
                    Throw New Exception("Unable to read longitude variable in settings file: " & ex.Message)
                End Try


                el = xInput.Elements("Position").First.Element("LatVar")
                If IsNothing(el) Then
                    Throw New Exception("Unable to find latitude variable in settings file.")
                End If
                PerfVarSettings.pvGPSLat.Name = "latitude"
                PerfVarSettings.pvGPSLat.VariableType = PerfVarTypeEnum.GPSPos
                Try

                    PerfVarSettings.pvGPSLat.LabelInLog = el.Attribute("v").Value
                Catch ex As Exception
                    Throw New Exception("Unable to read latitude variable in settings file: " & ex.Message)
                End Try
                Try
                    PerfVarSettings.pvGPSLat.GPSFormat = el.Attribute("t").Value
                    ' An empty or missing "t" attribute falls back to
                    ' clPerfVarSetting.gpsDdPattern.
                    If PerfVarSettings.pvGPSLat.GPSFormat = "" Then
                        PerfVarSettings.pvGPSLat.GPSFormat = clPerfVarSetting.gpsDdPattern
                    End If

                Catch ex As Exception
                    PerfVarSettings.pvGPSLat.GPSFormat = clPerfVarSetting.gpsDdPattern
                End Try
                ' Longitude always takes the latitude format. The "t" attribute that ToXML writes
                ' on LonVar is not read back.
                PerfVarSettings.pvGPSLon.GPSFormat = PerfVarSettings.pvGPSLat.GPSFormat

                PerfVarSettings.bGPSLatLonInSameField = False


            ElseIf xInput.Elements("Position").First.Elements("GPSVar").Any Then

                ' The combined form stores latitude and longitude under one log label, with its
                ' own format in "t".
                el = xInput.Elements("Position").First.Element("GPSVar")
                If IsNothing(el) Then
                    Throw New Exception("Unable to find latitude/longitude variable in settings file.")
                End If
                PerfVarSettings.pvGPSPos.Name = "position"
                PerfVarSettings.pvGPSPos.VariableType = PerfVarTypeEnum.GPSPos
                Try
                    PerfVarSettings.pvGPSPos.LabelInLog = el.Attribute("v").Value
                Catch ex As Exception
                    Throw New Exception("Unable to read latitude/longitude variable in settings file: " & ex.Message)
                End Try
                Try
                    PerfVarSettings.pvGPSPos.GPSFormat = el.Attribute("t").Value
                    If PerfVarSettings.pvGPSPos.GPSFormat = "" Then
                        PerfVarSettings.pvGPSPos.GPSFormat = clPerfVarSetting.gpsDdPattern
                    End If
                Catch ex As Exception
                    PerfVarSettings.pvGPSPos.GPSFormat = clPerfVarSetting.gpsDdPattern
                End Try

                PerfVarSettings.bGPSLatLonInSameField = True
            End If
            'Try catch used here because it can be problamatic for things to be missing in 
            'the otherboatstrack setting xml.
            If xInput.Elements("Colour").Any Then
                el = xInput.Element("Colour")


                Try
                    ' A channel outside 0 to 255, or non-numeric text, makes this line throw. The
                    ' empty Catch then keeps the previous colour.
                    Colour = Color.FromArgb(255, CInt(el.Attribute("r").Value), CInt(el.Attribute("g").Value), CInt(el.Attribute("b").Value))
                Catch ex2 As Exception

                End Try
            End If

            If xInput.Elements("BoatIcon").Any Then
                el = xInput.Element("BoatIcon")
                Try
                    ' If the attribute cannot be parsed, the earlier value stays, and it is still
                    ' checked by the range test below.
                    BoatLengthFt = CDbl(el.Attribute("l").Value)
                Catch ex2 As Exception
                End Try
                If BoatLengthFt <= 0 Then
                    BoatLengthFt = 60
                End If
                Try
                    BoatWidthFt = CDbl(el.Attribute("w").Value)
                Catch ex2 As Exception
                End Try
                If BoatWidthFt <= 0 Then
                    BoatWidthFt = 18
                End If
                Try
                    ' The offset has no range check, so zero and negative values are accepted as
                    ' stored.
                    BoatGpsOffsetFromBowFt = CDbl(el.Attribute("o").Value)
                Catch ex2 As Exception
                End Try
            End If

            If xInput.Elements("TimeShift").Any Then
                el = xInput.Element("TimeShift")
                Try
                    ' A missing or unparseable value keeps the current shift.
                    TimeShiftSeconds = CInt(el.Attribute("v").Value)
                Catch ex2 As Exception
                End Try
            End If

            ' For each known name, the element is the lower-cased name plus "Var" and its
            ' attribute is the lower-cased name plus "Label". For example, "Speed" maps to
            ' <speedVar speedLabel="..."/>. The label is stored under the original casing.
            ' Existing entries are not cleared first, so names absent from the XML keep any
            ' earlier label.
            For ib As Integer = 0 To UBound(PERF_VARS_OTHERBOAT)
                Dim name As String = PERF_VARS_OTHERBOAT(ib).ToLower & "Var"

                If xInput.Elements(name).Any Then
                    Try
                        el = xInput.Element(name)
                        ' An element without its label attribute adds nothing.
                        If el.Attributes(PERF_VARS_OTHERBOAT(ib).ToLower & "Label").Any Then
                            Dim labelStr As String = HTMLToCharCodes(el.Attribute(PERF_VARS_OTHERBOAT(ib).ToLower & "Label").Value)
                            AddVariable(PERF_VARS_OTHERBOAT(ib), labelStr)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next


            If xInput.Elements("WindArrow").Any Then
                el = xInput.Element("WindArrow")
                Try
                    If Not IsNothing(el.Attribute("bVisible")) Then
                        WindArrowVisible = CBool(el.Attribute("bVisible").Value)
                    Else
                        WindArrowVisible = False
                    End If
                    ' Reset to None before matching, so unknown label text also yields None.
                    WindArrowLabelType = ArrowLabelDisplayType.None
                    ' The label type stays None unless the attribute text matches an enum name,
                    ' ignoring case.
                    If Not IsNothing(el.Attribute("Label")) Then
                        Dim labelTypeStr As String = el.Attribute("Label").Value
                        For Each atp As ArrowLabelDisplayType In System.Enum.GetValues(GetType(ArrowLabelDisplayType))
                            If atp.ToString.ToLower = labelTypeStr.ToLower Then
                                WindArrowLabelType = atp
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception
                    WindArrowVisible = False
                    WindArrowLabelType = ArrowLabelDisplayType.None
                End Try
            Else
                ' Only visibility is reset when the element is missing; WindArrowLabelType keeps
                ' its current value.
                WindArrowVisible = False
            End If
            ' The HDG and COG arrows are read only when the element and its bVisible attribute
            ' both exist; otherwise both fields keep their current values.
            If xInput.Elements("HDGArrow").Any AndAlso Not IsNothing(xInput.Element("HDGArrow").Attribute("bVisible")) Then

                el = xInput.Element("HDGArrow")
                HDGArrowLabelType = ArrowLabelDisplayType.None
                Try
                    ' A bVisible that CBool cannot convert lands in the Catch, which hides the
                    ' arrow and clears its label type.
                    HDGArrowVisible = CBool(el.Attribute("bVisible").Value)
                    If Not IsNothing(el.Attribute("Label")) Then
                        Dim labelTypeStr As String = el.Attribute("Label").Value
                        For Each atp As ArrowLabelDisplayType In System.Enum.GetValues(GetType(ArrowLabelDisplayType))
                            If atp.ToString.ToLower = labelTypeStr.ToLower Then
                                HDGArrowLabelType = atp
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception
                    HDGArrowVisible = False
                    HDGArrowLabelType = ArrowLabelDisplayType.None
                End Try
            End If
            If xInput.Elements("CogArrow").Any AndAlso Not IsNothing(xInput.Element("CogArrow").Attribute("bVisible")) Then

                el = xInput.Element("CogArrow")
                CogArrowLabelType = ArrowLabelDisplayType.None
                Try
                    CogArrowVisible = CBool(el.Attribute("bVisible").Value)
                    If Not IsNothing(el.Attribute("Label")) Then
                        Dim labelTypeStr As String = el.Attribute("Label").Value
                        For Each atp As ArrowLabelDisplayType In System.Enum.GetValues(GetType(ArrowLabelDisplayType))
                            If atp.ToString.ToLower = labelTypeStr.ToLower Then
                                CogArrowLabelType = atp
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception
                    CogArrowVisible = False
                    CogArrowLabelType = ArrowLabelDisplayType.None
                End Try
            End If

            If xInput.Elements("InterpolateGaps").Any Then
                Try
                    ' Both attributes must parse. If "gs" fails after "v" succeeded, the Catch
                    ' still resets both fields to False and 10.
                    InterpolateGaps = CBool(xInput.Elements("InterpolateGaps").First.Attribute("v").Value)
                    InterpolateGapSeconds = CInt(xInput.Elements("InterpolateGaps").First.Attribute("gs").Value)
                Catch ex As Exception
                    InterpolateGaps = False
                    InterpolateGapSeconds = 10
                End Try
            Else
                InterpolateGaps = False
                InterpolateGapSeconds = 10
            End If
        Catch ex As Exception
            ' Replaces, not appends to, any messages gathered above, so only the exception that
            ' stopped the read is reported.
            err = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Builds an element named by tag with the layout FromXML expects. Returns Nothing if any step
    ''' throws, so callers must check the result.
    ''' </summary>
    Public Function ToXML(ByVal tag As String) As XElement
        Dim x As XElement
        Dim xOutput As New XElement(tag)
        Try
            Dim el As XElement
            Dim attr As XAttribute
            attr = New XAttribute("n", CharCodesToHTML(TrackName))
            xOutput.Add(attr)
            ' CStr on a Boolean gives "True" or "False", which CBool in FromXML converts back.
            attr = New XAttribute("bLblV", CStr(BoatLabelVisible))
            xOutput.Add(attr)

            el = New XElement("LogFilePath")
            xOutput.Add(el)
            attr = New XAttribute("v", CharCodesToHTML(LogFilePath))
            el.Add(attr)

            el = New XElement("FieldSeparator")
            xOutput.Add(el)
            attr = New XAttribute("v", PerfVarSettings.FieldSeparator)
            el.Add(attr)

            el = New XElement("DateTime")
            xOutput.Add(el)


            ' Only one date/time form is written, matching the single Case FromXML takes when it
            ' reads it back.
            If PerfVarSettings.bDateTimeInSameField Then
                Dim dtEl As XElement
                dtEl = New XElement("DateTimeExpVar")
                el.Add(dtEl)
                attr = New XAttribute("v", CStr(PerfVarSettings.pvDateTime.LabelInLog))
                dtEl.Add(attr)
                ' bExp, bUSDate and bBG are written only when True. FromXML treats their absence
                ' as False.
                If PerfVarSettings.bDateTimeExpedition Then
                    attr = New XAttribute("bExp", True)
                    dtEl.Add(attr)
                End If

                If PerfVarSettings.bAmericanDate Then
                    attr = New XAttribute("bUSDate", True)
                    dtEl.Add(attr)
                End If
            Else
                Dim dtEl As XElement
                dtEl = New XElement("DateVar")
                el.Add(dtEl)
                attr = New XAttribute("v", CStr(PerfVarSettings.pvDate.LabelInLog))
                dtEl.Add(attr)

                If PerfVarSettings.bAmericanDate Then
                    attr = New XAttribute("bUSDate", True)
                    dtEl.Add(attr)
                End If
                If PerfVarSettings.bDateTimeBravo Then
                    attr = New XAttribute("bBG", True)
                    dtEl.Add(attr)
                End If
                dtEl = New XElement("TimeVar")
                el.Add(dtEl)
                attr = New XAttribute("v", CStr(PerfVarSettings.pvTime.LabelInLog))
                dtEl.Add(attr)
                ' bBG is repeated on TimeVar so that either element carries it when FromXML reads
                ' the file back.
                If PerfVarSettings.bDateTimeBravo Then
                    attr = New XAttribute("bBG", True)
                    dtEl.Add(attr)
                End If

            End If

            el = New XElement("Position")
            xOutput.Add(el)
            ' Only one position form is written; FromXML chooses the split form whenever LatVar is
            ' present.
            If PerfVarSettings.bGPSLatLonInSameField Then
                Dim ltEl As XElement
                ltEl = New XElement("GPSVar")
                el.Add(ltEl)
                attr = New XAttribute("v", CStr(PerfVarSettings.pvGPSPos.LabelInLog))
                ltEl.Add(attr)
                attr = New XAttribute("t", CStr(PerfVarSettings.pvGPSPos.GPSFormat))
                ltEl.Add(attr)

            Else
                Dim ltEl As XElement
                ltEl = New XElement("LatVar")
                el.Add(ltEl)
                attr = New XAttribute("v", CStr(PerfVarSettings.pvGPSLat.LabelInLog))
                ltEl.Add(attr)
                attr = New XAttribute("t", CStr(PerfVarSettings.pvGPSLat.GPSFormat))
                ltEl.Add(attr)
                ltEl = New XElement("LonVar")
                el.Add(ltEl)
                attr = New XAttribute("v", CStr(PerfVarSettings.pvGPSLon.LabelInLog))
                ltEl.Add(attr)
                attr = New XAttribute("t", CStr(PerfVarSettings.pvGPSLon.GPSFormat))
                ltEl.Add(attr)
            End If

            el = New XElement("Colour")
            xOutput.Add(el)
            ' Alpha is not saved; FromXML restores it as 255.
            attr = New XAttribute("r", CInt(Colour.R))
            el.Add(attr)
            attr = New XAttribute("g", CInt(Colour.G))
            el.Add(attr)
            attr = New XAttribute("b", CInt(Colour.B))
            el.Add(attr)

            el = New XElement("BoatIcon")
            xOutput.Add(el)
            ' The double attributes are read back with CDbl in FromXML.
            attr = New XAttribute("l", BoatLengthFt)
            el.Add(attr)
            attr = New XAttribute("w", BoatWidthFt)
            el.Add(attr)
            attr = New XAttribute("o", BoatGpsOffsetFromBowFt)
            el.Add(attr)

            el = New XElement("TimeShift")
            xOutput.Add(el)
            attr = New XAttribute("v", CInt(TimeShiftSeconds))
            el.Add(attr)

            el = New XElement("InterpolateGaps")
            xOutput.Add(el)
            ' A Boolean passed directly to XAttribute is written as lower-case "true" or "false",
            ' which CBool also accepts.
            attr = New XAttribute("v", InterpolateGaps)
            el.Add(attr)
            attr = New XAttribute("gs", CInt(InterpolateGapSeconds))
            el.Add(attr)

            ' Only names listed in PERF_VARS_OTHERBOAT are saved. A label added under any other
            ' name, or in different casing, is not written.
            For ib As Integer = 0 To UBound(PerfConstants.PERF_VARS_OTHERBOAT)
                If Me.HasVariable(PerfConstants.PERF_VARS_OTHERBOAT(ib)) Then
                    Try
                        el = New XElement(PerfConstants.PERF_VARS_OTHERBOAT(ib).ToLower & "Var")
                        xOutput.Add(el)
                        attr = New XAttribute(PerfConstants.PERF_VARS_OTHERBOAT(ib).ToLower & "Label", CharCodesToHTML(Me.GetLabel(PerfConstants.PERF_VARS_OTHERBOAT(ib))))
                        el.Add(attr)
                    Catch ex As Exception
                    End Try
                End If
            Next


            el = New XElement("WindArrow")
            xOutput.Add(el)
            ' Enum ToString writes the member name, which FromXML matches back ignoring case.
            attr = New XAttribute("bVisible", WindArrowVisible.ToString)
            el.Add(attr)
            attr = New XAttribute("Label", WindArrowLabelType.ToString)
            el.Add(attr)
            el = New XElement("HDGArrow")
            xOutput.Add(el)
            attr = New XAttribute("bVisible", HDGArrowVisible.ToString)
            el.Add(attr)
            attr = New XAttribute("Label", HDGArrowLabelType.ToString)
            el.Add(attr)

            el = New XElement("CogArrow")
            xOutput.Add(el)
            attr = New XAttribute("bVisible", CogArrowVisible.ToString)
            el.Add(attr)
            attr = New XAttribute("Label", CogArrowLabelType.ToString)
            el.Add(attr)

            x = xOutput
        Catch ex As Exception
            ' Any failure discards the partly built element instead of returning it.
            x = Nothing
        End Try
        Return x
    End Function

End Class
End Namespace
