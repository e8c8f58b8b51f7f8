Imports System.IO
Imports CommonFilesUtil

Namespace PerformanceObjects
''' <summary>
''' A list of sails: the sails used on a boat day (sail list) or the boat's whole inventory. The
''' files hold it as written by clCommonPerfFunctions.SaveSailListXMLFile: a sail-list or
''' sail-inventory element under the root with one sail element per sail (name, type, group,
''' weight). Sail names are matched without regard to case.
''' </summary>
Public Class clSailList
    Public AllSails() As clSail
    Public BoatName As String = ""
    Public dtDate As Date = Date.MinValue
    Public ConfigNum As Integer = 0
    Public bLoaded As Boolean = False

    Public Sub AddSail(ByVal s As clSail)
        AppendToArray(AllSails, s)
    End Sub

    Public Sub AddSails(ByVal s() As clSail)
        If IsNothing(s) Then Exit Sub
        For i = 0 To UBound(s)
            AddSail(s(i))
        Next
    End Sub

    Public Function HasSail(ByVal sailName As String) As Boolean
        Return Not IsNothing(GetSail(sailName))
    End Function

    ''' <summary>
    ''' The sail of that name, or Nothing.
    ''' </summary>
    Public Function GetSail(ByVal sailName As String) As clSail
        If IsNothing(AllSails) Or IsNothing(sailName) Then Return Nothing
        For i = 0 To UBound(AllSails)
            If AllSails(i).SailName.ToLower = sailName.ToLower Then Return AllSails(i)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The type of the sail of that name, or Nothing.
    ''' </summary>
    Public Function GetSailType(ByVal sailName As String) As clSailType
        Dim s = GetSail(sailName)
        If IsNothing(s) Then Return Nothing
        Return s.SailType
    End Function

    ''' <summary>
    ''' The sails whose type has that name; an empty array when none.
    ''' </summary>
    Public Function GetSailsOfType(ByVal sailTypeName As String) As clSail()
        If IsNothing(AllSails) Then Return New clSail() {}
        Return AllSails.Where(Function(x) Not IsNothing(x.SailType) AndAlso x.SailType.Name.ToLower = sailTypeName.ToLower).ToArray
    End Function

    Public ReadOnly Property AllSailNames() As String()
        Get
            If IsNothing(AllSails) Then Return New String() {}
            Return AllSails.Select(Function(x) x.SailName).ToArray
        End Get
    End Property

    Public ReadOnly Property MainsailNames() As String()
        Get
            If IsNothing(AllSails) Then Return New String() {}
            Return AllSails.Where(Function(x) Not IsNothing(x.SailType) AndAlso x.SailType.Group = SailGroupEnum.Mainsail).Select(Function(x) x.SailName).ToArray
        End Get
    End Property

    ''' <summary>
    ''' Sum over the sails of the larger of Weight and WeightWhenOnboard.
    ''' </summary>
    Public ReadOnly Property TotalWeight() As Double
        Get
            If IsNothing(AllSails) Then Return 0
            Return AllSails.Sum(Function(x) Math.Max(x.Weight, x.WeightWhenOnboard))
        End Get
    End Property

    ''' <summary>
    ''' The list as an element named elementName, one sail element per sail.
    ''' </summary>
    Public Function GetXMLElement(ByVal elementName As String) As XElement
        Dim el As New XElement(elementName)
        If BoatName <> "" Then el.Add(New XAttribute(clCommonPerfFunctions.kBoat, BoatName))
        If dtDate <> Date.MinValue Then el.Add(New XAttribute(clCommonPerfFunctions.kDate, dtDate.ToString("O")))
        If Not IsNothing(AllSails) Then
            For Each s In AllSails
                Dim x As New XElement(clCommonPerfFunctions.kSail)
                x.Add(New XAttribute(clCommonPerfFunctions.kName, s.SailName))
                If Not IsNothing(s.SailType) Then
                    x.Add(New XAttribute(clCommonPerfFunctions.kSailType, s.SailType.Name))
                    x.Add(New XAttribute(clCommonPerfFunctions.kSailGroup, s.SailType.GroupChar))
                End If
                x.Add(New XAttribute(clCommonPerfFunctions.kWeight, Math.Max(s.Weight, s.WeightWhenOnboard)))
                el.Add(x)
            Next
        End If
        Return el
    End Function

    Public Function ReadSailListFromXMLFile(ByVal XMLFileName As String, ByVal bCheckSailType As Boolean, ByVal SailTypes() As clSailType, ByRef ErrMsg As String) As Boolean
        Return ReadFromXMLFile(XMLFileName, clCommonPerfFunctions.kSailList, bCheckSailType, SailTypes, ErrMsg)
    End Function

    Public Function ReadSailInventoryFromXMLFile(ByVal XMLFileName As String, ByVal bCheckSailType As Boolean, ByVal SailTypes() As clSailType, ByRef ErrMsg As String) As Boolean
        Return ReadFromXMLFile(XMLFileName, clCommonPerfFunctions.kSailInventory, bCheckSailType, SailTypes, ErrMsg)
    End Function

    ''' <summary>
    ''' Replaces the sails with those of the file's listName element. A sail's type is looked up
    ''' by name in SailTypes; with bCheckSailType a sail of an unknown type is left out and named
    ''' in ErrMsg, otherwise it gets a type of that name and the file's group.
    ''' </summary>
    Private Function ReadFromXMLFile(ByVal XMLFileName As String, ByVal listName As String, ByVal bCheckSailType As Boolean, ByVal SailTypes() As clSailType, ByRef ErrMsg As String) As Boolean
        AllSails = Nothing
        bLoaded = False
        If Not File.Exists(XMLFileName) Then
            ErrMsg = IIf(ErrMsg <> "", ErrMsg & vbCrLf, "") & "File not found: " & XMLFileName
            Return False
        End If
        Try
            Dim doc = XDocument.Load(XMLFileName)
            Dim el = doc.Root.Elements(listName).FirstOrDefault
            If IsNothing(el) Then Return False
            If Not IsNothing(el.Attribute(clCommonPerfFunctions.kBoat)) Then BoatName = el.Attribute(clCommonPerfFunctions.kBoat).Value
            If Not IsNothing(el.Attribute(clCommonPerfFunctions.kDate)) Then dtDate = Date.Parse(el.Attribute(clCommonPerfFunctions.kDate).Value, Nothing, Globalization.DateTimeStyles.RoundtripKind)
            For Each x In el.Elements(clCommonPerfFunctions.kSail)
                Dim s As New clSail
                s.SailName = x.Attribute(clCommonPerfFunctions.kName).Value
                Dim typeName As String = If(x.Attribute(clCommonPerfFunctions.kSailType)?.Value, "")
                Dim st As clSailType = Nothing
                If Not IsNothing(SailTypes) Then st = SailTypes.FirstOrDefault(Function(t) t.Name.ToLower = typeName.ToLower)
                If IsNothing(st) Then
                    If bCheckSailType Then
                        ErrMsg = IIf(ErrMsg <> "", ErrMsg & vbCrLf, "") & "Unknown sail type " & typeName & " for sail " & s.SailName
                        Continue For
                    End If
                    st = New clSailType
                    st.Name = typeName
                    If Not IsNothing(x.Attribute(clCommonPerfFunctions.kSailGroup)) Then st.GroupChar = x.Attribute(clCommonPerfFunctions.kSailGroup).Value
                End If
                s.SailType = st
                If Not IsNothing(x.Attribute(clCommonPerfFunctions.kWeight)) Then s.Weight = CDbl(x.Attribute(clCommonPerfFunctions.kWeight).Value)
                AddSail(s)
            Next
            bLoaded = True
            Return True
        Catch ex As Exception
            ErrMsg = IIf(ErrMsg <> "", ErrMsg & vbCrLf, "") & ex.Message
            Return False
        End Try
    End Function
End Class
End Namespace
