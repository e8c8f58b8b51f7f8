' Saves and restores the state of Windows Forms controls in an XML file. Controls arrive in a
' Hashtable keyed by control name. WriteFormControlsToXML finds or creates the element named by a
' delimited path, replaces any form element under it with a new snapshot from
' GetFormControlsXMLElement, and saves the file. ReadFormControlsFromXML walks the same path in an
' existing file and passes the node to ApplyFormControlsXMLElement, which matches each control
' element to a hashtable entry by key and sets its value according to its type attribute. Values
' that fail to convert are skipped silently rather than failing the whole call.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Xml
Imports TenTec.Windows.iGridLib
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.Xml.XPath
Imports System.Security
Imports System.Drawing
Partial Public Module modUtilities
    Public Const NULL_ID = 0


    ''' <summary>
    ''' A Date literal with only a time part falls on January 1 of year 1, so this equals
    ''' Date.MinValue at midnight.
    ''' </summary>
    Public Const DATE_0 As Date = #12:00:00 AM#
    Public Const DATE_1 As Date = #1/1/2050 11:59:59 PM#

#Region "Form XML"
    Public Function ReadFormControlsFromXML(ByVal XMLFilePath As String, ByVal hshControls As Hashtable, ByVal XMLPath As String, Optional ByRef err As String = "") As Boolean
        Dim xDoc As XDocument
        Dim xRoot As XElement
        Dim arrPath() As String

        XMLPath = RemoveFirstLastSpecialCharacter(XMLPath, c_delim.PATH)

        ' Having no controls, or no file yet (for example before the first save), counts as
        ' success and leaves every control untouched.
        If IsNothing(hshControls) OrElse hshControls.Count = 0 Then
            ReadFormControlsFromXML = True
            Exit Function
        End If
        If Not File.Exists(XMLFilePath) Then
            ReadFormControlsFromXML = True
            Exit Function
        End If

        Try
            'Get the form from the XML file
            xDoc = XDocument.Load(XMLFilePath)

            'Store a reference to a XMLElement object from the desired node.
            xRoot = xDoc.Root
            arrPath = Split(XMLPath, c_delim.PATH)
            If Not IsNothing(arrPath) AndAlso arrPath.Length > 0 AndAlso arrPath(0) <> "" Then 'Go to last sub path
                ' A segment equal to the current node's name is skipped, so the path may include
                ' the root's own name. Otherwise the first child with that name becomes current.
                ' An unmatched segment leaves the position unchanged and the next segment is
                ' searched from there. For example, "Settings" then "Main" on a root named
                ' Settings moves to its Main child.
                For i = 0 To UBound(arrPath)
                    If xRoot.Name.ToString = arrPath(i) Then Continue For
                    For Each el In xRoot.Elements
                        If el.Name.ToString = arrPath(i) Then
                            xRoot = el
                            Exit For
                        End If
                    Next
                Next
            End If

            'Do we have a form
            If Not (xRoot.Elements(cFORM).Any And xRoot.Elements(cFORM).Elements(cCTRL).Any) And xRoot.Name.ToString <> cFORM Then
                ' Reached when the node is not itself a form element and has no form child holding
                ' control elements. A file without a saved form is treated as success.
                ReadFormControlsFromXML = True
                Exit Function
            End If

            ReadFormControlsFromXML = ApplyFormControlsXMLElement(xRoot, hshControls, err)
        Catch ex As Exception
            err = ex.Message
            ReadFormControlsFromXML = False
        End Try
    End Function
    Public Function ApplyFormControlsXMLElement(ByVal xRoot As XElement, ByVal hshControls As Hashtable, ByRef err As String) As Boolean
        Try
            ' The same test as in ReadFormControlsFromXML is repeated here because this function
            ' is public and can be handed any element directly.
            If Not (xRoot.Elements(cFORM).Any And xRoot.Elements(cFORM).Elements(cCTRL).Any) And xRoot.Name.ToString <> cFORM Then
                ApplyFormControlsXMLElement = True
                Exit Function
            End If
            ' Only the first form child is read, and later ones are ignored.
            If xRoot.Elements(cFORM).Any Then xRoot = xRoot.Elements(cFORM).First

            Dim f As Form
            Dim chk As CheckBox
            Dim rb As RadioButton
            Dim dtp As DateTimePicker
            Dim nud As NumericUpDown
            Dim spc As SplitContainer
            Dim cmb As ComboBox
            Dim lst As ListBox

            ' These are declared outside the loop, so a control element missing an attribute
            ' reuses the value read from the previous element.
            Dim name As String = ""
            Dim key As String = ""
            Dim value As String = ""

            For Each cxle In xRoot.Elements(cCTRL)
                Dim ctrl As Control
                'Get the data into our application.
                For Each xAttr As XAttribute In cxle.Attributes
                    Select Case xAttr.Name
                        Case [cTYPE] : name = xAttr.Value
                        Case cKEY : key = xAttr.Value
                        Case cVALUE : value = xAttr.Value
                    End Select
                Next
                ' A control is applied only if its key is in the hashtable and the stored
                ' control's Name equals that key.
                If Not hshControls.ContainsKey(key) Then Continue For
                ctrl = hshControls.Item(key)
                If ctrl.Name <> key Then Continue For
                ' The type attribute is lowercased before it is matched, so stored type text is
                ' compared case-insensitively.
                Select Case LCase(name)
                    Case cFRM
                        ' The form is only captured here; nothing is applied to it.
                        If TypeOf ctrl Is Form Then f = ctrl

                    Case cCHK
                        If TypeOf ctrl Is CheckBox Then
                            chk = ctrl
                            ' Any value other than the true text, including an empty one, unchecks
                            ' the box.
                            chk.Checked = LCase(value) = cTRUE
                        End If

                    Case cCBO
                        If TypeOf ctrl Is ComboBox Then
                            cmb = ctrl
                            ' A drop-down list can only show one of its items, so the stored value
                            ' is matched to an item index. With no match, the current selection
                            ' stays. Editable combos take the stored text, decoded.
                            If cmb.DropDownStyle = ComboBoxStyle.DropDownList Then
                                Dim iIndex As Integer
                                Try
                                    iIndex = cmb.Items.IndexOf(HTMLToCharCodes(value))
                                    If iIndex >= 0 Then cmb.SelectedIndex = iIndex
                                Catch ex As Exception
                                End Try
                            Else
                                Try
                                    cmb.Text = HTMLToCharCodes(value)
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Case cRAD
                        If TypeOf ctrl Is RadioButton Then
                            rb = ctrl
                            rb.Checked = LCase(value) = cTRUE
                        End If
                    Case cDTP
                        If TypeOf ctrl Is DateTimePicker Then
                            Try
                                dtp = ctrl
                                ' The stored text is parsed, formatted back to text and then
                                ' converted again on assignment. A parse failure or an
                                ' out-of-range date keeps the picker's current value.
                                dtp.Value = Format(CDate(value), cGET_FORMAT)
                            Catch ex As Exception
                            End Try
                        End If
                    Case cNUM
                        If TypeOf ctrl Is NumericUpDown Then
                            Try
                                nud = ctrl
                                ' CDec or the Value setter throws on text that is not a number or
                                ' is outside Minimum to Maximum, so the control keeps its value.
                                nud.Value = CDec(value)
                            Catch ex As Exception
                            End Try
                        End If
                        ' This runs for any control whose type is the numeric one, even when it is
                        ' not a NumericUpDown, and sets its Text as well.
                        Try
                            ctrl.Text = HTMLToCharCodes(value)
                        Catch ex As Exception
                        End Try

                    Case cSPL
                        If TypeOf ctrl Is SplitContainer Then
                            Try
                                spc = ctrl
                                For Each xAttr As XAttribute In cxle.Attributes
                                    Select Case xAttr.Name
                                        Case cPCT
                                            Dim spaceBetween As Double
                                            ' For a vertical splitter the stored percentage
                                            ' applies to the width, otherwise to the height. For
                                            ' example, a width of 400 and a value of 25 gives a
                                            ' distance of 100.
                                            spaceBetween = IIf(spc.Orientation = Orientation.Vertical, spc.Width, spc.Height)

                                            Try
                                                ' If the setter rejects the result, for example
                                                ' because it falls inside a panel's minimum size,
                                                ' the splitter is centred instead.
                                                spc.SplitterDistance = spaceBetween * CDbl(xAttr.Value) / 100
                                            Catch excInner As Exception
                                                'set to something valid
                                                spc.SplitterDistance = spaceBetween / 2
                                            End Try

                                        Case cP1Collapsed
                                            spc.Panel1Collapsed = CBool(xAttr.Value)
                                        Case cP2Collapsed
                                            spc.Panel2Collapsed = CBool(xAttr.Value)
                                    End Select
                                Next
                            Catch ex As Exception
                            End Try

                        End If

                    Case cTXT, cLBL, cBTN, cGRP
                        Try
                            ctrl.Text = HTMLToCharCodes(value)
                        Catch ex As Exception
                        End Try

                    Case cLST
                        If TypeOf ctrl Is ListBox Then
                            Try
                                lst = ctrl
                                If cxle.Elements(cITM).Any Then
                                    For Each xsub As XElement In cxle.Elements(cITM)
                                        Try
                                            ' Each item child selects the matching list entry.
                                            ' Entries already selected stay selected. A value not
                                            ' in the list gives index -1, and the resulting
                                            ' exception is swallowed.
                                            lst.SetSelected(lst.Items.IndexOf(xsub.Attribute(cVALUE).Value), True)
                                        Catch ex As Exception
                                        End Try
                                    Next
                                End If
                            Catch ex As Exception
                                Stop
                            End Try
                        End If
                End Select
            Next

            ' True means the element was processed, even if some individual values were skipped.
            ApplyFormControlsXMLElement = True
        Catch ex As Exception
            err = ex.Message
            ApplyFormControlsXMLElement = False
        End Try
    End Function
    Public Function WriteFormControlsToXML(ByVal XMLFilePath As String, ByVal hshControls As Hashtable, ByVal XMLTag As String, Optional ByRef err As String = "") As Boolean
        Dim xmlDoc As XDocument
        Dim xNew As XElement
        Dim xRoot As XElement
        Dim newSub As XElement
        Dim arrTag() As String
        Dim i As Integer
        Dim sTemp As String

        Try

            ' The error text is cleared so that the final result depends only on errors from this
            ' call.
            err = ""

            XMLTag = RemoveFirstLastSpecialCharacter(XMLTag, c_delim.PATH)
            If IsNothing(hshControls) OrElse hshControls.Count = 0 Then
                WriteFormControlsToXML = True
                Exit Function
            End If
            If Not File.Exists(XMLFilePath) Then
                xmlDoc = New XDocument
                ' With no file and no path, nothing is written and the call still succeeds.
                If XMLTag = "" Then
                    WriteFormControlsToXML = True
                    Exit Function
                Else
                    arrTag = Split(XMLTag, c_delim.PATH)
                    ' The first segment becomes the document root and each later one nests inside
                    ' the previous one, so "Settings" and "Main" produce a Settings element
                    ' containing Main.
                    For i = 0 To UBound(arrTag)
                        If arrTag(i) = "" Then Continue For
                        If i = 0 Then
                            xRoot = New XElement(arrTag(i))
                            xmlDoc.AddFirst(xRoot)
                            xRoot = xmlDoc.Root
                        Else
                            newSub = New XElement(arrTag(i))
                            xRoot.Add(newSub)
                            xRoot = newSub
                        End If
                    Next
                End If
                xmlDoc.Save(XMLFilePath)
                ' The skeleton file now exists, so the recursive call takes the load branch below
                ' and writes the controls into the new path.
                WriteFormControlsToXML = WriteFormControlsToXML(XMLFilePath, hshControls, XMLTag, err)
                Exit Function
            End If

            'Get the form from the XML file
            xmlDoc = XDocument.Load(XMLFilePath)

            'Store a reference to a XMLElement object from the desired node.
            xRoot = xmlDoc.Root
            arrTag = Split(XMLTag, c_delim.PATH)
            If Not IsNothing(arrTag) AndAlso arrTag.Length > 0 AndAlso arrTag(0) <> "" Then 'Go to last sub tag
                ' The path is walked as in ReadFormControlsFromXML, except that a missing segment
                ' is created and appended, so the full path exists afterwards. If the root is
                ' named Config and the path is Settings/Main, Settings is added under Config.
                For i = 0 To UBound(arrTag)
                    If xRoot.Name.ToString = arrTag(i) Then Continue For
                    Dim bFound As Boolean = False
                    For Each el In xRoot.Elements
                        If el.Name.ToString = arrTag(i) Then
                            xRoot = el
                            bFound = True
                            Exit For
                        End If
                    Next
                    If bFound Then Continue For
                    newSub = New XElement(arrTag(i))
                    xRoot.Add(newSub)
                    xRoot = newSub
                Next
            End If
            ' Every existing form element under the target is removed, so the file keeps a single
            ' snapshot per path.
            If Not IsNothing(xRoot) AndAlso xRoot.Elements(cFORM).Any Then
                Try
                    xRoot.Elements(cFORM).Remove()
                Catch ex As Exception
                End Try
            End If
            sTemp = ""
            ' Builder errors come back through sTemp. Multiple messages are joined into err with
            ' semicolons.
            xNew = GetFormControlsXMLElement(hshControls, sTemp)
            If IsNothing(xNew) Then err = err & IIf(err = "", "", ";") & "no message for this error"
            If sTemp <> "" Then err = err & IIf(err = "", "", ";") & sTemp

            xRoot.Add(xNew)

            xmlDoc.Save(XMLFilePath)

            ' Success requires that no error was collected, even though the file has already been
            ' saved.
            WriteFormControlsToXML = (err = "")
        Catch ex As Exception
            ' Unlike the semicolon joins above, exception messages are appended with a line break.
            err = err & ex.Message & vbCrLf
            WriteFormControlsToXML = False
        End Try
    End Function
#End Region
End Module
