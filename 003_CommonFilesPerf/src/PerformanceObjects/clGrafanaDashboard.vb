' Holds a dashboard's name and url, a map from each query-string variable to a list of performance
' variable names, and optional default values for those variables, and converts all of it to and
' from a Dashboard XML element. ToXml writes Name and Url through CharCodesToHTML and one
' QueryString child for each map entry, with its list joined by commas. FromXml reverses this with
' HTMLToCharCodes and Split. Clone builds a new instance with new dictionaries that hold the same
' list objects.
Imports CommonFilesUtil.modUtilities

Namespace PerformanceObjects
    Public Class clGrafanaDashboard
        Public Name As String = ""
        Public Url As String = ""
        ''' <summary>
        ''' Each key is a query-string variable name, and its list of performance variable names is
        ''' written as one comma-separated PerfVars attribute.
        ''' </summary>
        Public QueryStrings As New Dictionary(Of String, List(Of String))
        Public QueryStringsDefaultValue As New Dictionary(Of String, String) 'default value for variables. If using a variable in the url query string, should avoid getting an empty result.

        Public Function ToXml() As XElement
            Dim xResult As New XElement("Dashboard")

            Dim xAttr As XAttribute

            xAttr = New XAttribute("Name", CharCodesToHTML(Me.Name))
            xResult.Add(xAttr)
            xAttr = New XAttribute("Url", CharCodesToHTML(Me.Url))
            xResult.Add(xAttr)

            ' When the map is empty, no QueryStrings element is written, and FromXml then leaves
            ' both dictionaries empty. A default value whose name is not a key of QueryStrings is
            ' never written.
            If Me.QueryStrings.Count > 0 Then
                Dim xQueryStrings As New XElement("QueryStrings")
                xResult.Add(xQueryStrings)

                Dim xEl As XElement
                For Each varName In Me.QueryStrings.Keys
                    xEl = New XElement("QueryString")
                    xQueryStrings.Add(xEl)

                    xAttr = New XAttribute("Name", CharCodesToHTML(varName))
                    xEl.Add(xAttr)
                    ' An empty list gives PerfVars="", which FromXml reads back as an empty list.
                    ' The list {"A","B"} gives "A,B".
                    xAttr = New XAttribute("PerfVars", String.Join(",", Me.QueryStrings(varName)))
                    xEl.Add(xAttr)

                    If Me.QueryStringsDefaultValue.ContainsKey(varName) Then
                        xAttr = New XAttribute("DefaultValue", Me.QueryStringsDefaultValue(varName))
                        xEl.Add(xAttr)
                    End If
                Next
            End If

            Return xResult
        End Function

        ''' <summary>
        ''' xEl must not be Nothing, because the Name and Url reads are guarded but the element
        ''' lookup further down is not. A missing Name or Url attribute leaves the current value in
        ''' place.
        ''' </summary>
        Public Sub FromXml(ByVal xEl As XElement)
            Try
                Me.Name = HTMLToCharCodes(xEl.Attribute("Name").Value)
            Catch ex As Exception

            End Try
            Try
                Me.Url = HTMLToCharCodes(xEl.Attribute("Url").Value)
            Catch ex As Exception

            End Try
            ' Both dictionaries are replaced before reading, so earlier entries never survive a
            ' load.
            Me.QueryStrings = New Dictionary(Of String, List(Of String))
            Me.QueryStringsDefaultValue = New Dictionary(Of String, String)
            If xEl.Elements("QueryStrings").Any Then
                If xEl.Element("QueryStrings").Elements("QueryString").Any Then
                    ' An entry is skipped if its name is empty, if its name was already read (the
                    ' first one wins), or if it has no PerfVars attribute; a missing PerfVars
                    ' throws before the Add and the exception is swallowed.
                    For Each xElInner In xEl.Element("QueryStrings").Elements("QueryString")
                        Try
                            Dim keyName As String = HTMLToCharCodes(xElInner.Attribute("Name").Value)
                            If String.IsNullOrEmpty(keyName) Then
                                Continue For
                            End If
                            If Me.QueryStrings.ContainsKey(keyName) Then
                                Continue For
                            End If
                            Dim strPerfVars = xElInner.Attribute("PerfVars").Value
                            Dim lst As New List(Of String)

                            If Not String.IsNullOrEmpty(strPerfVars) Then
                                lst.AddRange(Split(strPerfVars, ","))
                            End If
                            Me.QueryStrings.Add(keyName, lst)
                            If xElInner.Attributes("DefaultValue").Any Then
                                Dim defVal = xElInner.Attribute("DefaultValue").Value
                                Me.QueryStringsDefaultValue.Add(keyName, defVal) 'default value for variables. If using a variable in the url query string, should avoid getting an empty result.
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If
            End If

        End Sub

        Public Function Clone() As clGrafanaDashboard
            Dim cln As New clGrafanaDashboard
            cln.Name = Me.Name
            cln.Url = Me.Url
            For Each key In Me.QueryStrings.Keys
                ' The clone shares each list object, so editing a list through either instance
                ' changes both.
                cln.QueryStrings.Add(key, Me.QueryStrings(key))
            Next
            For Each key In Me.QueryStringsDefaultValue.Keys 'default value for variables. If using a variable in the url query string, should avoid getting an empty result.
                cln.QueryStringsDefaultValue.Add(key, Me.QueryStringsDefaultValue(key))
            Next
            Return cln
        End Function
    End Class
End Namespace
