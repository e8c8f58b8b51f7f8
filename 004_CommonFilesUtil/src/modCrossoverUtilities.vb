Imports System.IO

''' <summary>
''' Shared names of the crossover chart elements (clCrossoverElement) and lines (clCrossoverLine),
''' and the readers of the crossover XML file: root, crossoverobjects/savedelement for the
''' elements, BoatSailClasses/BoatSailClass for the lines.
''' </summary>
Public Module modCrossoverUtilities
    Public Enum ElementOrLineType
        NotSet
        Sail
        Reef
        NewElement
        NewLine
    End Enum

    Public Const strDefaultGroupName As String = "<None>"
    Public Const strSqUnits_Metric As String = "m²"
    Public Const strSqUnits_Imperial As String = "ft²"

    ''' <summary>
    ''' The same name always gives the same colour, so an element saved without one keeps it.
    ''' </summary>
    Public Function SailNameToColour(ByVal SailName As String) As Color
        Dim num As Integer = 0
        For i As Integer = 0 To SailName.Length - 1
            num = (num * 31 + AscW(SailName(i))) Mod 100003
        Next
        Return modUtilities.NumberToColour(num)
    End Function

    ''' <summary>
    ''' Reads one groupName/itemName entry of a crossover file; Nothing with err set when it can't.
    ''' </summary>
    Private Delegate Function XOItemFromXML(Of T)(ByVal xEl As XElement, ByRef err As String) As T

    ''' <summary>
    ''' Every groupName/itemName entry of the file; err is set and the list empty when the file can't be read.
    ''' </summary>
    Private Function ReadXOItemsFromXMLFile(Of T)(ByVal XMLFilePath As String, ByVal groupName As String, ByVal itemName As String, ByVal fromXML As XOItemFromXML(Of T), ByRef err As String) As List(Of T)
        Dim res As New List(Of T)
        err = ""
        Try
            Dim xRoot As XElement = XDocument.Load(XMLFilePath).Root
            If Not xRoot.Elements(groupName).Any Then Return res
            For Each xEl In xRoot.Element(groupName).Elements(itemName)
                Dim item As T = fromXML(xEl, err)
                If IsNothing(item) Then Throw New Exception(err)
                res.Add(item)
            Next
        Catch ex As Exception
            err = ex.Message
            res.Clear()
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Every element of the file; err is set and the list empty when the file can't be read.
    ''' </summary>
    Public Function ReadXOElementsFromXMLFile(ByVal XMLFilePath As String, ByRef err As String) As List(Of clCrossoverElement)
        Return ReadXOItemsFromXMLFile(Of clCrossoverElement)(XMLFilePath, "crossoverobjects", "savedelement",
            Function(xEl As XElement, ByRef elErr As String)
                Dim el As New clCrossoverElement(xEl.Attribute("name").Value, "", ElementOrLineType.NotSet, Color.Empty, False, "", Now, "", 0, strSqUnits_Metric, 0, "", XMLFilePath)
                Return If(el.FromXML(xEl, True, elErr), el, Nothing)
            End Function, err)
    End Function

    ''' <summary>
    ''' Every line of the file; err is set and the list empty when the file can't be read.
    ''' </summary>
    Public Function ReadXOLinesFromXMLFile(ByVal XMLFilePath As String, ByRef err As String) As List(Of clCrossoverLine)
        Return ReadXOItemsFromXMLFile(Of clCrossoverLine)(XMLFilePath, "BoatSailClasses", "BoatSailClass",
            Function(xEl As XElement, ByRef lnErr As String)
                Dim ln As New clCrossoverLine(xEl.Attribute("name").Value, "", ElementOrLineType.NotSet, Color.Empty, False, "", Now, "", XMLFilePath)
                Return If(ln.FromXML(xEl, True, lnErr), ln, Nothing)
            End Function, err)
    End Function

    ''' <summary>
    ''' The element names, followed by their alias names when bIncludeAliasNames.
    ''' </summary>
    Public Function XOElementNamesString(ByVal XO As List(Of clCrossoverElement), ByVal bIncludeAliasNames As Boolean) As List(Of String)
        Dim names As New List(Of String)
        If IsNothing(XO) Then Return names
        For Each el In XO
            If Not names.Contains(el.ElementName) Then names.Add(el.ElementName)
        Next
        If bIncludeAliasNames Then
            For Each el In XO
                If Not el.HasAliases Then Continue For
                For Each al In el.AliasNames
                    If al <> "" AndAlso Not names.Contains(al) Then names.Add(al)
                Next
            Next
        End If
        Return names
    End Function

    ''' <summary>
    ''' Makes SailName an alias of exactly the elements named in XOElementNames (Nothing for none)
    ''' and saves the file.
    ''' </summary>
    Public Function UpdateXOSailAssociation_XMLFile(ByVal XMLFilePath As String, ByVal SailName As String, ByVal XOElementNames() As String, ByRef err As String) As Boolean
        err = ""
        Try
            Dim xDoc As XDocument = XDocument.Load(XMLFilePath)
            If Not xDoc.Root.Elements("crossoverobjects").Any Then err = "No crossover objects in file " & Path.GetFileName(XMLFilePath) & "." : Return False
            For Each xEl In xDoc.Root.Element("crossoverobjects").Elements("savedelement").ToList
                Dim el As New clCrossoverElement(xEl.Attribute("name").Value, "", ElementOrLineType.NotSet, Color.Empty, False, "", Now, "", 0, strSqUnits_Metric, 0, "", XMLFilePath)
                If Not el.FromXML(xEl, True, err) Then Return False
                If Not IsNothing(XOElementNames) AndAlso XOElementNames.Select(Function(s) Trim(s)).Contains(el.ElementName) Then
                    el.AddAlias(SailName)
                Else
                    el.RemoveAlias(SailName)
                End If
                xEl.ReplaceWith(el.ToXml)
            Next
            xDoc.Save(XMLFilePath)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
End Module
