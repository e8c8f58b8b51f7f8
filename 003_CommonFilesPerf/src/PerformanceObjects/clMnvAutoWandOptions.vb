' Stores Up/Dn tolerance pairs for HDG, BSP, TWA and VmgPctg, each with an on/off flag, plus Up/Dn
' maximum times in seconds. HasAutoDetectWand is True when any flag is set. Settings round-trip
' through an AutoDetectVariation XML element: ToXml writes one child per active limit plus the
' time caps, and FromXML treats a child's presence as turning that limit on. Copy and IsDifferent
' cover every field one by one, so a new field must be added to them and to the XML methods to
' take part.
Imports System.Xml.Linq

Namespace PerformanceObjects
Public Class clMnvAutoWandOptions

    ''' <summary>
    ''' Defaults apply until FromXML or a caller changes them; each Up/Dn pair is written to XML
    ''' only while its flag is True.
    ''' </summary>
    Public LimitVariation_HDG As Boolean = False
    Public HDGVariation_Up As Double = 5
    Public HDGVariation_Dn As Double = 6
    Public LimitVariation_BSP As Boolean = False
    Public BSPVariation_Up As Double = 1
    Public BSPVariation_Dn As Double = 1
    Public LimitVariation_TWA As Boolean = False
    Public TWAVariation_Up As Double = 5
    Public TWAVariation_Dn As Double = 6
    Public LimitVariation_VmgPctg As Boolean = False
    Public VmgPctgVariation_Up As Double = 0.5
    Public VmgPctgVariation_Dn As Double = 0.7
    ''' <summary>
    ''' Time caps in seconds; FixForRawDataFreq rounds them up to a multiple of the data frequency.
    ''' </summary>
    Public MaxAutoDetectTimeSec_Up As Integer = 90
    Public MaxAutoDetectTimeSec_Dn As Integer = 90

    Public ReadOnly Property HasAutoDetectWand As Boolean
        Get
            Return LimitVariation_HDG Or LimitVariation_BSP Or LimitVariation_VmgPctg Or LimitVariation_TWA
        End Get
    End Property

    ''' <summary>
    ''' Raises each cap to the next multiple of rawDataFreq, e.g. 90 with frequency 4 becomes 92,
    ''' while 90 with 3 stays 90. Frequencies of 1 or less, including zero, leave the caps
    ''' unchanged.
    ''' </summary>
    Public Sub FixForRawDataFreq(ByVal rawDataFreq As Integer)
        If rawDataFreq > 1 Then
            If MaxAutoDetectTimeSec_Up Mod rawDataFreq <> 0 Then
                Do While MaxAutoDetectTimeSec_Up Mod rawDataFreq <> 0
                    MaxAutoDetectTimeSec_Up += 1
                Loop
            End If
            If MaxAutoDetectTimeSec_Dn Mod rawDataFreq <> 0 Then
                Do While MaxAutoDetectTimeSec_Dn Mod rawDataFreq <> 0
                    MaxAutoDetectTimeSec_Dn += 1
                Loop
            End If
        End If
    End Sub
    ''' <summary>
    ''' Field-by-field copy; all fields are value types, so the result shares nothing with this
    ''' instance.
    ''' </summary>
    Public Function Copy() As clMnvAutoWandOptions
        Dim ret As New clMnvAutoWandOptions
        With ret
            .LimitVariation_HDG = LimitVariation_HDG
            .HDGVariation_Up = HDGVariation_Up
            .HDGVariation_Dn = HDGVariation_Dn
            .LimitVariation_BSP = LimitVariation_BSP
            .BSPVariation_Up = BSPVariation_Up
            .BSPVariation_Dn = BSPVariation_Dn
            .LimitVariation_TWA = LimitVariation_TWA
            .TWAVariation_Up = TWAVariation_Up
            .TWAVariation_Dn = TWAVariation_Dn
            .LimitVariation_VmgPctg = LimitVariation_VmgPctg
            .VmgPctgVariation_Up = VmgPctgVariation_Up
            .VmgPctgVariation_Dn = VmgPctgVariation_Dn

            .MaxAutoDetectTimeSec_Up = MaxAutoDetectTimeSec_Up
            .MaxAutoDetectTimeSec_Dn = MaxAutoDetectTimeSec_Dn
        End With
        Return ret
    End Function

    ''' <summary>
    ''' Returns True for Nothing or on the first field that differs; doubles are compared exactly,
    ''' so 5 and 5.0000001 count as different.
    ''' </summary>
    Public Function IsDifferent(ByVal opt As clMnvAutoWandOptions) As Boolean
        If IsNothing(opt) Then Return True
        If opt.LimitVariation_HDG <> LimitVariation_HDG Then Return True
        If opt.HDGVariation_Up <> HDGVariation_Up Then Return True
        If opt.HDGVariation_Dn <> HDGVariation_Dn Then Return True
        If opt.LimitVariation_BSP <> LimitVariation_BSP Then Return True
        If opt.BSPVariation_Up <> BSPVariation_Up Then Return True
        If opt.BSPVariation_Dn <> BSPVariation_Dn Then Return True
        If opt.LimitVariation_TWA <> LimitVariation_TWA Then Return True
        If opt.TWAVariation_Up <> TWAVariation_Up Then Return True
        If opt.TWAVariation_Dn <> TWAVariation_Dn Then Return True

        If opt.LimitVariation_VmgPctg <> LimitVariation_VmgPctg Then Return True
        If opt.VmgPctgVariation_Up <> VmgPctgVariation_Up Then Return True
        If opt.VmgPctgVariation_Dn <> VmgPctgVariation_Dn Then Return True

        If opt.MaxAutoDetectTimeSec_Up <> MaxAutoDetectTimeSec_Up Then Return True
        If opt.MaxAutoDetectTimeSec_Dn <> MaxAutoDetectTimeSec_Dn Then Return True

        Return False
    End Function
    ''' <summary>
    ''' Reads the AutoDetectVariation element of the first CyDoc child of the root. Any failure,
    ''' such as a missing file or no CyDoc element, is swallowed and leaves the current values
    ''' unchanged.
    ''' </summary>
    Public Sub ReadFromXMLFile(ByVal XMLFilePath As String)
        Try
            Dim xdoc As XDocument = XDocument.Load(XMLFilePath)
            Dim xRoot As XElement = xdoc.Root
            Dim xEl As XElement = (From xEl2 In xdoc.Root.Elements("CyDoc") Select xEl2).First
            FromXML(xEl.Element("AutoDetectVariation"))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub FromXML(ByVal xEl As XElement)
        ' Nothing leaves every field, including the time caps, as it was.
        If IsNothing(xEl) Then Exit Sub
        Try
            ' The element's presence alone turns the limit on. If an attribute is missing or
            ' cannot convert to Double, the exception is caught, and the flag stays True with the
            ' earlier value still in place.
            LimitVariation_HDG = (From el In xEl.Elements("HDG") Where True).Any
            If LimitVariation_HDG Then
                HDGVariation_Up = xEl.Element("HDG").Attribute("Up")
                HDGVariation_Dn = xEl.Element("HDG").Attribute("Dn")
            End If
        Catch ex As Exception

        End Try

        Try
            LimitVariation_BSP = (From el In xEl.Elements("BSP") Where True).Any
            If LimitVariation_BSP Then
                BSPVariation_Up = xEl.Element("BSP").Attribute("Up")
                BSPVariation_Dn = xEl.Element("BSP").Attribute("Dn")
            End If
        Catch ex As Exception

        End Try

        Try
            LimitVariation_VmgPctg = (From el In xEl.Elements("VmgPctg") Where True).Any
            If LimitVariation_VmgPctg Then
                VmgPctgVariation_Up = xEl.Element("VmgPctg").Attribute("Up")
                VmgPctgVariation_Dn = xEl.Element("VmgPctg").Attribute("Dn")
            End If
        Catch ex As Exception

        End Try

        Try
            LimitVariation_TWA = (From el In xEl.Elements("TWA_BTWA") Where True).Any
            If LimitVariation_TWA Then
                TWAVariation_Up = xEl.Element("TWA_BTWA").Attribute("Up")
                TWAVariation_Dn = xEl.Element("TWA_BTWA").Attribute("Dn")
            End If
        Catch ex As Exception

        End Try

        ' Unlike the limits, the caps are reset to 90 before reading. An element with no
        ' MaxAutoDetectTimeSec child, or with an unreadable attribute, therefore yields 90 rather
        ' than the previous value.
        MaxAutoDetectTimeSec_Up = 90
        If (From el1 In xEl.Elements("MaxAutoDetectTimeSec") Where True).Any Then
            Try
                MaxAutoDetectTimeSec_Up = xEl.Element("MaxAutoDetectTimeSec").Attribute("Up")
            Catch ex As Exception

            End Try
        End If

        MaxAutoDetectTimeSec_Dn = 90
        If (From el1 In xEl.Elements("MaxAutoDetectTimeSec") Where True).Any Then
            Try
                MaxAutoDetectTimeSec_Dn = xEl.Element("MaxAutoDetectTimeSec").Attribute("Dn")
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Always returns an AutoDetectVariation element, which stays empty when no limit is active.
    ''' Reading that back with FromXML turns all limits off and sets both caps to 90.
    ''' </summary>
    Public Function ToXml() As XElement
        Dim xEl As New XElement("AutoDetectVariation")
        Try
            If HasAutoDetectWand Then
                Dim xAttr As XAttribute
                Dim xEl_HDG As XElement
                Dim xEl_BSP As XElement
                Dim xEl_VMG As XElement
                Dim xEl_TWA As XElement

                If LimitVariation_HDG Then
                    xEl_HDG = New XElement("HDG")
                    xEl.Add(xEl_HDG)
                    xAttr = New XAttribute("Up", HDGVariation_Up)
                    xEl_HDG.Add(xAttr)
                    xAttr = New XAttribute("Dn", HDGVariation_Dn)
                    xEl_HDG.Add(xAttr)
                End If

                If LimitVariation_BSP Then
                    xEl_BSP = New XElement("BSP")
                    xEl.Add(xEl_BSP)
                    xAttr = New XAttribute("Up", BSPVariation_Up)
                    xEl_BSP.Add(xAttr)
                    xAttr = New XAttribute("Dn", BSPVariation_Dn)
                    xEl_BSP.Add(xAttr)
                End If

                If LimitVariation_VmgPctg Then
                    xEl_VMG = New XElement("VmgPctg")
                    xEl.Add(xEl_VMG)
                    xAttr = New XAttribute("Up", VmgPctgVariation_Up)
                    xEl_VMG.Add(xAttr)
                    xAttr = New XAttribute("Dn", VmgPctgVariation_Dn)
                    xEl_VMG.Add(xAttr)
                End If

                If LimitVariation_TWA Then
                    xEl_TWA = New XElement("TWA_BTWA")
                    xEl.Add(xEl_TWA)
                    xAttr = New XAttribute("Up", TWAVariation_Up)
                    xEl_TWA.Add(xAttr)
                    xAttr = New XAttribute("Dn", TWAVariation_Dn)
                    xEl_TWA.Add(xAttr)
                End If

                ' The caps are written only inside this branch, so they are saved only while at
                ' least one limit is active.
                Dim xEl_tm As New XElement("MaxAutoDetectTimeSec")
                xEl.Add(xEl_tm)
                xAttr = New XAttribute("Up", MaxAutoDetectTimeSec_Up)
                xEl_tm.Add(xAttr)
                xAttr = New XAttribute("Dn", MaxAutoDetectTimeSec_Dn)
                xEl_tm.Add(xAttr)
            End If
        Catch ex As Exception

        End Try

        Return xEl
    End Function

End Class
End Namespace
