Imports System.Xml
Imports System.Xml.Linq
Imports CommonFilesPerf.PerformanceObjects.clData
Imports CommonFilesUtil


Namespace PerformanceObjects
    Partial Public Class clData

        ''' <summary>
        ''' Delegate for returning messages
        ''' </summary>
        ''' <param name="msg"></param>
        ''' <param name="msgType"></param>
        ''' <remarks></remarks>
        Public Delegate Sub MessageEventHandler(ByVal msg As String, ByVal msgType As clErrorHandling.MessageTypeEnum)

        ''' <summary>
        ''' Reads a boat day configuration from the event file
        ''' </summary>
        ''' <param name="XMLFilePath"></param>
        ''' <param name="dcBoatDayConfigInventory_"></param>
        ''' <param name="err"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ReadBoatDayConfigsFromEventFile(XMLFilePath As String,
                                                        dcBoatDayConfigInventory_ As Generic.Dictionary(Of String, String()),
                                                        ByRef err As String) As Generic.Dictionary(Of String, String)
            'initialize dictionary to return
            Dim dcBoatDayConfigs As New Generic.Dictionary(Of String, String)
            Dim dcOptionKeys As Generic.Dictionary(Of String, String)
            Dim doc As XDocument = New XDocument

            Try
                ' err is cleared first, so an empty err after the call means success.
                err = ""
                'get the file name
                If Not IO.File.Exists(XMLFilePath) Then
                    Throw New Exception("Boat day configuration file not found: " & XMLFilePath)
                End If

                'read data from xml file
                Try
                    doc = XDocument.Load(XMLFilePath)
                Catch ex As Exception
                    Throw New Exception("Unable to load boat day configuration file: " & ex.Message)
                End Try

                Dim BoatDayElem As XElement
                Dim bBoatDayConfigsFound As Boolean = False
                'get root element <BoatDayConfigs>
                If doc.Root.Elements("BoatDayConfigs").Any Then
                    BoatDayElem = doc.Root.Elements("BoatDayConfigs").First
                ElseIf doc.Root.Elements("FinConfig").Any Then
                    BoatDayElem = doc.Root.Elements("FinConfig").First
                Else
                    'this means that it was spoon feed configuration file
                    'create blank dictionary of the possible configurations... 
                    'there should be many but some of them are mandatory and 
                    'we may use as default value
                    If Not IsNothing(dcBoatDayConfigInventory_) Then
                        For Each key As String In dcBoatDayConfigInventory_.Keys
                            'add to the return dictionaries, to get all of the
                            'available selections
                            dcBoatDayConfigs.Add(key, "")
                        Next
                    End If
                    ' This path returns before removeDefaultClassDummy runs, so the
                    ' DefaultBoatClass entry added here stays in the result with an empty value.
                    If Not dcBoatDayConfigs.ContainsKey(DefaultBoatClass) Then
                        dcBoatDayConfigs.Add(DefaultBoatClass, "")
                    End If

                    Return dcBoatDayConfigs
                End If

                'make sure there is at least one element <BoatDayConfig>
                If BoatDayElem.Elements("BoatDayConfig").Any() = False Then
                    Throw New Exception("Invalid configuration file, there MUST be at least one element <BoatDayConfig> defined" &
                        " below the root element <BoatDayConfigs>")
                End If

                If bBoatDayConfigsFound = True AndAlso Not IsNothing(dcBoatDayConfigInventory_) Then
                    'need to add options from spoon feed
                    For Each key As String In dcBoatDayConfigInventory_.Keys
                        Try
                            Dim sOptions() As String = dcBoatDayConfigInventory_(key)
                            For i As Integer = 0 To UBound(sOptions)
                                If Not dcOptionKeys.ContainsKey(sOptions(i)) Then
                                    dcOptionKeys.Add(sOptions(i), key)
                                End If
                            Next

                        Catch ex As Exception
                        End Try
                    Next
                End If

                'look for the options
                Dim boatdayelement As XElement
                For Each boatdayelement In BoatDayElem.Elements("BoatDayConfig")
                    Try
                        Dim key, ValuesInFile As String
                        If bBoatDayConfigsFound Then
                            ValuesInFile = boatdayelement.Attribute("Value").Value.ToString
                            If dcOptionKeys.ContainsKey(ValuesInFile) Then
                                key = dcOptionKeys(ValuesInFile)
                            Else
                                key = "none"
                            End If
                        Else
                            key = boatdayelement.Attribute("BoatClass").Value.ToString
                            ValuesInFile = boatdayelement.Attribute("Value").Value.ToString
                        End If
                        ' When several elements give the same BoatClass, the last one in the file
                        ' wins. An element missing an attribute throws inside the Try and is
                        ' skipped without setting err.
                        If dcBoatDayConfigs.ContainsKey(key) Then

                            dcBoatDayConfigs.Remove(key)
                        End If
                        dcBoatDayConfigs.Add(key, ValuesInFile)
                    Catch ex As Exception
                    End Try
                Next

                'look for missed options
                If Not IsNothing(dcBoatDayConfigInventory_) Then
                    ' Inventory keys absent from the file are added with "", so the caller still
                    ' sees every available selection.
                    For Each key As String In dcBoatDayConfigInventory_.Keys
                        If Not dcBoatDayConfigs.ContainsKey(key) Then
                            'add the missed key
                            dcBoatDayConfigs.Add(key, "")
                        End If

                    Next
                End If
                ' Drops the "DefaultClass" entry when it holds only a placeholder value or
                ' nothing.
                removeDefaultClassDummy(dcBoatDayConfigs)
                Return dcBoatDayConfigs
            Catch ex As Exception
                ' On any failure the caller gets an empty dictionary and the message in err.
                ' Callers must check err, since an empty result alone does not tell failure from
                ' an empty file.
                err = ex.Message
                Return New Dictionary(Of String, String)
            End Try
        End Function
        ''' <summary>
        ''' Reads the boat day config from the boat day config swd xml document
        ''' </summary>
        ''' <param name="XMLFilePath"></param>
        ''' <param name="err"></param>
        ''' <returns>has the key as variable and value an array of string </returns>
        ''' <remarks></remarks>

        Public Function ReadBoatDayConfigsFromConfigFile(XMLFilePath As String,
                                                        ByRef err As String) As Generic.Dictionary(Of String, String())
            'initialize dictionary to return
            Dim dcBoatDayConfigs As New Generic.Dictionary(Of String, String())
            Dim doc As XDocument = New XDocument

            Try
                err = ""
                'get the file name
                If Not IO.File.Exists(XMLFilePath) Then
                    Throw New Exception("Boat day configuration file not found: " & XMLFilePath)
                End If

                'read data from xml file
                Try
                    doc = XDocument.Load(XMLFilePath)
                Catch ex As Exception
                    Throw New Exception("Unable to load boat day configuration file: " & ex.Message)
                End Try

                'get root element <BoatDayConfigs>
                If doc.Root.Elements("BoatDayConfigs").Any = False Then
                    'boat day config is missing, can't proceed
                    Throw New Exception("Boat day configuration file is not in correct format; root element <BoatDayConfigs> not found")
                End If
                Dim BoatDayElem = doc.Root.Elements("BoatDayConfigs").First

                'make sure there is at least one element <BoatDayConfig>
                If BoatDayElem.Elements("BoatDayConfig").Any() = False Then
                    Throw New Exception("Invalid configuration file, there MUST be at least one element <BoatDayConfig> defined" &
                        " below the root element <BoatDayConfigs>")
                End If

                'look for the options
                Dim boatdayelement As XElement
                ' Duplicate BoatClass entries replace earlier ones, so the last one in the file
                ' wins.
                For Each boatdayelement In BoatDayElem.Elements("BoatDayConfig")
                    Dim key As String = ""
                    Try
                        ' key is assigned before the values are read, so a missing "values"
                        ' attribute throws here and the element is skipped entirely.
                        key = boatdayelement.Attribute("BoatClass").Value.ToString
                        Dim ValuesInFile() As String
                        ValuesInFile = Split(boatdayelement.Attribute("values").Value.ToString, BoatDayConfigSeperator)

                        If dcBoatDayConfigs.ContainsKey(key) Then

                            dcBoatDayConfigs.Remove(key)
                        End If
                        ' Makes sure every option list offers an empty choice, appended last when
                        ' absent; for example {"A","B"} becomes {"A","B",""}. ReDim to the old
                        ' Length adds exactly one slot.
                        If Not ValuesInFile.Contains("") Then
                            ReDim Preserve ValuesInFile(ValuesInFile.Length())
                            ValuesInFile(UBound(ValuesInFile)) = ""
                        End If
                        dcBoatDayConfigs.Add(key, ValuesInFile)
                    Catch ex As Exception
                    End Try
                Next
                ' Guarantees the default class always has an option list even when the file has no
                ' entry for it.
                If Not dcBoatDayConfigs.ContainsKey(DefaultBoatClass) Then
                    Dim ValuesInFile() As String = {"Fin class", "One Design", "Monotype", "none"}
                    dcBoatDayConfigs.Add(DefaultBoatClass, ValuesInFile)
                End If
                removeDefaultClassDummy(dcBoatDayConfigs)
                Return dcBoatDayConfigs
            Catch ex As Exception
                ' On failure, unlike the event-file reader, this does not return empty. It falls
                ' through to the default option list below, with err set.
                err = ex.Message
            End Try
            'in case of any kind of error return "Fin class", "One Design", "Monotype", "none"

            dcBoatDayConfigs = New Generic.Dictionary(Of String, String())
            Dim DefaultValues() As String = {"Fin class", "One Design", "Monotype", "none"}
            dcBoatDayConfigs.Add(DefaultBoatClass, DefaultValues)
            removeDefaultClassDummy(dcBoatDayConfigs)
            Return dcBoatDayConfigs
        End Function

        Private Sub removeDefaultClassDummy(ByRef d As Generic.Dictionary(Of String, String))
            Try
                If IsNothing(d) Then Exit Sub
                If Not d.ContainsKey("DefaultClass") Then Exit Sub
                If d("DefaultClass") = "USSailInstructions" Or
                    d("DefaultClass") = "Standard For Grouping" Or
                    d("DefaultClass") = "" Then
                    Dim b As Boolean = d.Remove("DefaultClass")
                End If
            Catch ex As Exception

            End Try

        End Sub
        Private Sub removeDefaultClassDummy(ByRef d As Generic.Dictionary(Of String, String()))
            Try
                If IsNothing(d) Then Exit Sub
                If Not d.ContainsKey("DefaultClass") Then Exit Sub
                ' An entry holding a single element is dropped. An empty "values" attribute splits
                ' to {""}, which reaches here with Length 1. OrElse keeps Length from being read
                ' on Nothing.
                If IsNothing(d("DefaultClass")) OrElse d("DefaultClass").Length = 1 Then
                    d.Remove("DefaultClass")
                ElseIf d("DefaultClass").Contains("USSailInstructions") Or d("DefaultClass").Contains("Standard For Grouping") Then

                    Dim b As Boolean = d.Remove("DefaultClass")

                End If
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Deletes the boat day config from XML File (event XML or boat config file)
        ''' </summary>
        ''' <param name="XMLFilePath"></param>
        ''' <param name="err"></param>
        ''' <remarks></remarks>
        Public Sub DeleteBoatDayConfigFromXMLFile(XMLFilePath As String, ByRef err As String)
            Dim doc As XDocument = New XDocument

            Try
                err = ""
                'check if the file exists
                If Not IO.File.Exists(XMLFilePath) Then
                    Throw New Exception("Boat day configuration file not found: " & XMLFilePath)
                End If

                'read data from xml file
                Try
                    doc = XDocument.Load(XMLFilePath)
                Catch ex As Exception
                    Throw New Exception("Unable to load boat day configuration file: " & ex.Message)
                End Try

                'get root element <BoatDayConfigs>
                If doc.Root.Elements("BoatDayConfigs").Any = True Or doc.Root.Elements("FinConfig").Any = True Then
                    'delete boatday config from the event XML file
                    If doc.Root.Elements("BoatDayConfigs").Any = True Then doc.Root.Elements("BoatDayConfigs").First.Remove()
                    ' Both sections are removed when both exist, but only the first of each name.
                    ' The file is rewritten only when at least one was found.
                    If doc.Root.Elements("FinConfig").Any = True Then doc.Root.Elements("FinConfig").First.Remove()
                    doc.Save(XMLFilePath)
                End If
            Catch ex As Exception
                err = ex.Message
            End Try

        End Sub
        ''' <summary>
        ''' save boatdayconfig defined as dictionary of keys and values to the event file
        ''' </summary>
        ''' <param name="XMLFilePath"></param>
        ''' <param name="dcConfigs"></param>
        ''' <param name="err"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SaveBoatDayConfigToEventFile(XMLFilePath As String,
                                                       dcConfigs As Generic.Dictionary(Of String, String),
                                                       ByRef err As String) As Boolean
            Dim doc As XDocument = New XDocument

            Try
                err = ""
                'check if the file exists
                If Not IO.File.Exists(XMLFilePath) Then
                    Throw New Exception("Boat day configuration file not found: " & XMLFilePath)
                End If

                'read data from xml file
                Try
                    doc = XDocument.Load(XMLFilePath)
                Catch ex As Exception
                    Throw New Exception("Unable to load boat day configuration file: " & ex.Message)
                End Try

                'get root element <BoatDayConfigs>
                If doc.Root.Elements("BoatDayConfigs").Any = True Then
                    ' Remove on the element sequence detaches every matching <BoatDayConfigs>, not
                    ' only the first.
                    doc.Root.Elements("BoatDayConfigs").Remove()
                End If
                Dim BoatDayElem As XElement
                BoatDayElem = New XElement("BoatDayConfigs")
                ' The new section is appended as the last child of the root, whatever its earlier
                ' position.
                doc.Root.Add(BoatDayElem)

                'write options
                If IsNothing(dcConfigs) Then
                    BoatDayElem.Remove()
                    doc.Save(XMLFilePath)
                    Return True
                End If
                If dcConfigs.Count = 0 Then
                    'only remove
                    BoatDayElem.Remove()
                    doc.Save(XMLFilePath)
                    Return True
                End If
                For Each key As String In dcConfigs.Keys
                    Dim boatdayelement As XElement
                    boatdayelement = New XElement("BoatDayConfig")

                    Dim Attr As XAttribute
                    Attr = New XAttribute("BoatClass", key)
                    boatdayelement.Add(Attr)
                    ' The value string is written as is. An empty string is stored as an empty
                    ' attribute, which the reader returns as "".
                    Attr = New XAttribute("Value", dcConfigs(key))
                    boatdayelement.Add(Attr)
                    BoatDayElem.Add(boatdayelement)
                Next

                doc.Save(XMLFilePath)
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Saves the boat day config. The values as list of string is saved to the default boat config file
        ''' </summary>
        ''' <param name="XMLFilePath"></param>
        ''' <param name="dcConfigs"></param>
        ''' <param name="err"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SaveBoatDayConfigToConfigFile(XMLFilePath As String,
                                             dcConfigs As Generic.Dictionary(Of String, String()),
                                             ByRef err As String) As Boolean
            Dim doc As XDocument = New XDocument

            Try
                err = ""
                'check if the file exists
                If Not IO.File.Exists(XMLFilePath) Then
                    Throw New Exception("Boat day configuration file not found: " & XMLFilePath)
                End If

                'read data from xml file
                Try
                    doc = XDocument.Load(XMLFilePath)
                Catch ex As Exception
                    Throw New Exception("Unable to load boat day configuration file: " & ex.Message)
                End Try

                'get root element <BoatDayConfigs>
                If doc.Root.Elements("BoatDayConfigs").Any = True Then
                    'delete boatday config from the XML file
                    Do While doc.Root.Elements("BoatDayConfigs").Any = True
                        ' Removes every <BoatDayConfigs> element, not just the first, so only the
                        ' new section exists after saving.
                        doc.Root.Elements("BoatDayConfigs").First.Remove()
                    Loop
                End If
                Dim BoatDayElem As XElement
                BoatDayElem = New XElement("BoatDayConfigs")
                doc.Root.Add(BoatDayElem)
                ' Since all older sections were removed, First is the element just added.
                BoatDayElem = doc.Root.Elements("BoatDayConfigs").First
                'write options
                If IsNothing(dcConfigs) OrElse dcConfigs.Count = 0 Then
                    'only remove
                    BoatDayElem.Remove()
                    doc.Save(XMLFilePath)
                    Return True
                End If
                For Each key As String In dcConfigs.Keys
                    Dim boatdayelement As XElement
                    boatdayelement = New XElement("BoatDayConfig")

                    Dim Attr As XAttribute
                    Attr = New XAttribute("BoatClass", key)
                    boatdayelement.Add(Attr)
                    Dim ValuesInFile() As String = dcConfigs(key)
                    ' Values are joined with the same separator the reader splits on, so an option
                    ' containing BoatDayConfigSeperator comes back as several options. The
                    ' trailing "" added on reading is written back as an empty last field.
                    Attr = New XAttribute("values", String.Join(BoatDayConfigSeperator, ValuesInFile))
                    boatdayelement.Add(Attr)
                    BoatDayElem.Add(boatdayelement)
                Next

                doc.Save(XMLFilePath)
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reads boat properties from the XMLFile
        ''' </summary>
        ''' <param name="XMLFilePath"></param>
        ''' <param name="BoatLengthFt"></param>
        ''' <param name="err"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ReadBoatPropertiesFromXMLFile(XMLFilePath As String,
                                                      ByRef BoatLengthFt As Double,
                                                      ByRef err As String) As Boolean
            Dim doc As XDocument = New XDocument

            Try
                err = ""
                'check if the file exists
                If Not IO.File.Exists(XMLFilePath) Then
                    Throw New Exception("Boat day configuration file not found: " & XMLFilePath)
                End If

                'read data from xml file
                Try
                    doc = XDocument.Load(XMLFilePath)
                Catch ex As Exception
                    Throw New Exception("Unable to load boat day configuration file: " & ex.Message)
                End Try

                'get root element <FinBoatProperties>
                If Not doc.Root.Elements("FinBoatProperties").Any = True Then
                    'boat file information are not available
                    err = "No element <FinBoatProperties> found in the file under the root element"
                    ' A file without <FinBoatProperties> is reported through err and False rather
                    ' than by an exception.
                    Return False
                End If

                Dim BoatPropertiesElem = doc.Root.Elements("FinBoatProperties").First
                If BoatPropertiesElem.Attributes("longfoot").Any() Then
                    ' "longfoot" is preferred. The fallback reads "long" plus "LengthUnit" from
                    ' older files. For example, long="10" with LengthUnit="m" gives 32.8084 ft.
                    BoatLengthFt = CType(BoatPropertiesElem.Attribute("longfoot").Value, Double)
                Else
                    ' If "LengthUnit" is absent, the "long" value is taken as feet.
                    BoatLengthFt = CType(BoatPropertiesElem.Attribute("long").Value, Double)
                    'Check for boat length unit, convert to feet in case that it is meters
                    If BoatPropertiesElem.Attribute("LengthUnit") IsNot Nothing AndAlso
                        BoatPropertiesElem.Attribute("LengthUnit").Value = "m" Then
                        'the default is FT so convert the one from the previous version
                        BoatLengthFt = BoatLengthFt * METERS_TO_FT
                    End If
                End If
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function
        Public Sub DeleteBoatPropertiesFromXMLFile(XMLFilePath As String,
                                                 ByRef err As String)
            Dim doc As XDocument = New XDocument

            Try
                err = ""
                'check if the file exists
                If Not IO.File.Exists(XMLFilePath) Then
                    Throw New Exception("Boat day configuration file not found: " & XMLFilePath)
                End If

                'read data from xml file
                Try
                    doc = XDocument.Load(XMLFilePath)
                Catch ex As Exception
                    Throw New Exception("Unable to load boat day configuration file: " & ex.Message)
                End Try
                If Not doc.Root.Elements("FinBoatProperties").Any = True Then Exit Sub
                ' Only the first <FinBoatProperties> element is removed. The file is left
                ' untouched when none exists.
                doc.Root.Elements("FinBoatProperties").First.Remove()
                doc.Save(XMLFilePath)
            Catch ex As Exception
                err = ex.Message
            End Try
        End Sub
        ''' <summary>
        ''' save boat properties to xml file
        ''' </summary>
        ''' <param name="XMLFilePath"></param>
        ''' <param name="BoatLengthFt"></param>
        ''' <param name="err"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SaveBoatPropertiesToXMLFile(XMLFilePath As String, ByVal BoatLengthFt As Double,
                                              ByRef err As String) As Boolean
            Dim doc As XDocument = New XDocument

            Try
                err = ""
                'check if the file exists
                If Not IO.File.Exists(XMLFilePath) Then
                    Throw New Exception("Boat day configuration file not found: " & XMLFilePath)
                End If

                'read data from xml file
                Try
                    doc = XDocument.Load(XMLFilePath)
                Catch ex As Exception
                    Throw New Exception("Unable to load boat day configuration file: " & ex.Message)
                End Try


                If doc.Root.Elements("FinBoatProperties").Any Then 'if it exits remove
                    ' Only the first element is removed. Its "long" and "LengthUnit" attributes
                    ' are not carried over, since only "longfoot" is written below.
                    doc.Root.Elements("FinBoatProperties").First.Remove()
                End If

                ' adding properties to xml file

                Dim BoatPropertiesElem As XElement
                BoatPropertiesElem = New XElement("FinBoatProperties")
                doc.Root.Add(BoatPropertiesElem)
                Dim Attr As XAttribute
                ' Formatted with the current culture. Reading uses CType, which also parses by the
                ' current culture, so the value round-trips only between matching culture
                ' settings.
                Attr = New XAttribute("longfoot", BoatLengthFt.ToString())
                BoatPropertiesElem.Add(Attr)
                doc.Save(XMLFilePath)
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try
        End Function

    End Class

    Public Class clDataFilter
        ''' <summary>
        ''' Independent variable in data
        ''' </summary>
        ''' <remarks></remarks>
        Public VariableName As String
        ''' <summary>
        ''' Minimum value expected 
        ''' </summary>
        ''' <remarks></remarks>
        Public Min As Double
        ''' <summary>
        ''' Maximum value expected 
        ''' </summary>
        ''' <remarks></remarks>
        Public Max As Double
        ''' <summary>
        ''' One flag backs both SetToNull and DeleteLine, so the two are always opposites. The
        ''' default is SetToNull = True.
        ''' </summary>
        Private _SetValueToNull As Boolean = True
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copy this instance
        ''' </summary>
        ''' <remarks></remarks>
        Public Function Clone() As clDataFilter
            Dim newDataFilter As New clDataFilter
            newDataFilter.VariableName = VariableName
            newDataFilter.Min = Min
            newDataFilter.Max = Max
            ' The private field is copied directly so the clone keeps the same
            ' SetToNull/DeleteLine choice.
            newDataFilter._SetValueToNull = _SetValueToNull
            Return newDataFilter
        End Function

        ''' <summary>
        ''' True or False to set to null
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SetToNull() As Boolean
            Get
                Return _SetValueToNull
            End Get
            Set(value As Boolean)
                _SetValueToNull = value
            End Set
        End Property

        ''' <summary>
        ''' Inverse view of the same flag. Setting DeleteLine = True sets SetToNull = False.
        ''' </summary>
        Public Property DeleteLine() As Boolean
            Get
                Return Not _SetValueToNull
            End Get
            Set(value As Boolean)
                _SetValueToNull = Not value
            End Set
        End Property

        ''' <summary>
        ''' Converts to XMLElement
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ToXML() As XElement
            Dim DataFilterElem As XElement
            ' The element name is "BoatDayConfig", the same as boat day entries. Filters can be
            ' told apart from those only by their attributes.
            DataFilterElem = New XElement("BoatDayConfig")
            Dim attr As XAttribute
            attr = New XAttribute("VariableName", VariableName)
            DataFilterElem.Add(attr)
            attr = New XAttribute("Min", Min)
            DataFilterElem.Add(attr)
            attr = New XAttribute("Max", Max)
            DataFilterElem.Add(attr)
            ' Both flags are written so that readers looking for either attribute get a consistent
            ' value.
            attr = New XAttribute("SetToNull", _SetValueToNull.ToString)
            DataFilterElem.Add(attr)
            attr = New XAttribute("DeleteLine", (Not _SetValueToNull).ToString)
            DataFilterElem.Add(attr)
            Return DataFilterElem
        End Function
        ''' <summary>
        ''' Converts from XMl element
        ''' </summary>
        ''' <param name="xEl"></param>
        ''' <remarks></remarks>
        Public Sub FromXML(ByVal xEl As XElement)
            ' A missing VariableName, Min or Max makes First throw, and the exception is
            ' swallowed. Fields read before the failure keep their new values, and later ones keep
            ' their old values.
            Try
                Dim attr As XAttribute
                attr = xEl.Attributes("VariableName").First
                VariableName = attr.Value.ToString
                attr = xEl.Attributes("Min").First
                Min = CType(attr.Value, Double)
                attr = xEl.Attributes("Max").First
                Max = CType(attr.Value, Double)
                ' SetToNull takes precedence over DeleteLine. With neither attribute present, the
                ' filter defaults to SetToNull = True.
                If xEl.Attributes("SetToNull").Any Then
                    attr = xEl.Attributes("SetToNull").First
                    SetToNull = CType(attr.Value, Boolean)
                ElseIf xEl.Attributes("DeleteLine").Any Then
                    attr = xEl.Attributes("DeleteLine").First
                    SetToNull = Not CType(attr.Value, Boolean)
                Else
                    SetToNull = True
                End If

            Catch ex As Exception
            End Try

        End Sub
    End Class
End Namespace
