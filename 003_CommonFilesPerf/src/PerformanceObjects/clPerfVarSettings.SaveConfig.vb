' Writes performance-variable settings into an XML config file through LINQ to XML. Two functions
' patch an existing file in place: one replaces a single variable entry and the other rewrites GPS
' format attributes. Both report problems through the ByRef err string and a False result instead
' of throwing. The main sub creates or reloads the whole document in two phases: first the
' root-level options (field separator, plus date/time and GPS field descriptions under the
' spreadsheet options element), then the performance variable list. In that list, existing entries
' of each type chosen for saving are removed before the class's dictionary entries of those types
' are appended in GetOrderedPerfVarNames order. All three write the element and attribute names
' held in the enum-prefixed members and save back to the same path.
Option Strict On
Option Explicit On

Imports CommonFilesPerf.PerfCalculations
Imports CommonFilesUtil
Imports System.IO
Imports System.Linq.Enumerable
Imports MySqlConnector
Imports TenTec.Windows.iGridLib

Namespace PerformanceObjects
Partial Public Class clPerfVarSettings



    ''' <summary>
    ''' Replaces or appends one variable entry in an existing settings file. It returns True only
    ''' after a successful save; any load, parse or save exception is caught and its message is
    ''' returned in err.
    ''' </summary>
    Public Function SaveSinglePerfVarToConfigFile(ByVal pv As clPerfVariable, ByVal xmlFilePath As String, ByRef err As String) As Boolean

        Try
            err = ""
            If File.Exists(xmlFilePath) = False Then
                err = "File path not found"
                Return False
            End If
            If IsNothing(pv) OrElse pvDate.Name = "" Then
                err = "No performance variables were transferred to the settings file. Variables known to be required will be copied from default later."
                Return False
            End If

            Dim doc As XDocument = XDocument.Load(xmlFilePath)
            Dim nRoot As XElement = doc.Root

            ' The list element must exist and already hold at least one variable entry; a list
            ' with no entries is treated the same as a missing list, so nothing is added.
            If Not Any(nRoot.Elements(enumPerfVarList)) OrElse Not Any(nRoot.Element(enumPerfVarList).Elements(enumPerfVar)) Then
                err = "No performance variable list found in the settings file."
                Return False
            End If

            'first look for a value matching the pv name and use it to replace existing value if present, otherwise create new
            For Each el As XElement In nRoot.Element(enumPerfVarList).Elements(enumPerfVar)
                ' Entries without a name attribute are passed over rather than read, which avoids
                ' dereferencing a missing attribute.
                If Any(el.Attributes(enumName)) Then
                    If el.Attribute(enumName).Value = pv.Name Then
                        el.Remove()
                        ' Only the first entry with a matching name is removed. Leaving the loop
                        ' right after Remove also stops enumeration of the live Elements sequence,
                        ' which LINQ to XML does not support once its current node has been
                        ' detached.
                        Exit For
                    End If
                End If
            Next

            ' The new entry always goes to the end of the list, so a replaced variable moves from
            ' its old position to last.
            nRoot.Element(enumPerfVarList).Add(pv.ToXElement)
            doc.Save(xmlFilePath)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Sets the GPS format attribute on every spreadsheet-option child whose element name contains
    ''' "gps_", compared in lower case. If no child matches, the file is still saved unchanged and
    ''' True is returned.
    ''' </summary>
    Public Function SaveGpsFormatToConfigFile(ByVal fmt As String, ByVal xmlFilePath As String, ByRef err As String) As Boolean

        Try
            err = ""
            If System.IO.File.Exists(xmlFilePath) = False Then
                err = "File path not found"
                Return False
            End If

            Dim doc As XDocument = XDocument.Load(xmlFilePath)
            Dim nRoot As XElement = doc.Root

            If Any(nRoot.Elements(enumSpreadsheetoptions)) Then
                For Each el As XElement In nRoot.Element(enumSpreadsheetoptions).Elements
                    If el.Name.ToString.ToLower.Contains("gps_") Then
                        ' Elements lacking the format attribute are left alone; this method never
                        ' adds the attribute.
                        If Any(el.Attributes(enumGPSFormat)) Then
                            el.Attribute(enumGPSFormat).Value = fmt
                        End If
                    End If
                Next
            Else
                err = "No spreadsheet options, not possible to save gpsfmt at this time"
                Return False
            End If

            doc.Save(xmlFilePath)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Rebuilds the settings file from the class state. Unlike the two functions above, it has no
    ''' Try block, so file and XML exceptions reach the caller.
    ''' </summary>
    Public Sub SavePerfVarSettingsConfigFile(ByVal XMLFilePath As String, ByVal bSaveFileFieldSeparator As Boolean, ByVal bSaveDateTimeFormat As Boolean, ByVal bSaveGPSFormat As Boolean, _
        ByVal bSaveKnownVars As Boolean, ByVal bAllowCalibVars As Boolean, ByVal bSavePerfVars As Boolean, ByVal bSaveCalcVars As Boolean, bSaveDiscretizedVars As Boolean, _
        ByVal bSaveManualEntryVars As Boolean, ByVal bCreateNewFile As Boolean)

        Dim doc As New XDocument
        ' A new file is also forced when the path does not exist. In that case it is written
        ' immediately with only an empty root element, and the in-memory doc keeps that root.
        If bCreateNewFile Or File.Exists(XMLFilePath) = False Then
            If File.Exists(XMLFilePath) Then File.Delete(XMLFilePath)
            doc.AddFirst(New XElement(enumSettings))
            doc.Save(XMLFilePath)
        Else
            'load the file 
            doc = XDocument.Load(XMLFilePath)
        End If
        ' Assumes the document's first node is the root element; a loaded file that starts with a
        ' comment or processing instruction would fail this cast.
        Dim nRoot As XElement = CType(doc.FirstNode, XElement)

        ' When known variables are saved, these three are forced to their expected calculation
        ' type unless they are read directly from the log. This happens before the removal and
        ' filter steps below, so it decides which branch treats them. For example, a latitude
        ' variable typed Formula becomes FromGPS here.
        If bSaveKnownVars Then
            If dcPerfVars.ContainsKey(enumGPSLat) Then
                If dcPerfVars(enumGPSLat).CalculationType <> CalculatedPerfVarType.ReadInLog Then dcPerfVars(enumGPSLat).CalculationType = CalculatedPerfVarType.FromGPS
            End If
            If dcPerfVars.ContainsKey(enumStarttime) Then
                If dcPerfVars(enumStarttime).CalculationType <> CalculatedPerfVarType.ReadInLog Then dcPerfVars(enumStarttime).CalculationType = CalculatedPerfVarType.Formula
            End If
            If dcPerfVars.ContainsKey(enumElapsedTime) Then
                If dcPerfVars(enumElapsedTime).CalculationType <> CalculatedPerfVarType.ReadInLog Then dcPerfVars(enumElapsedTime).CalculationType = CalculatedPerfVarType.Formula
            End If
        End If

        'save these along with all other selected cases
        'delete these entries if they exist
        If Any(nRoot.Elements(enumFieldSeparator)) Then nRoot.Elements(enumFieldSeparator).Remove()
        'add this entry 
        Dim nField As XElement = New XElement(enumFieldSeparator)
        ' A tab separator is always written first, so the root ends up with exactly one separator
        ' element. When bSaveFileFieldSeparator is set, that element is replaced straight away by
        ' one holding the current FieldSeparator.
        Dim nAttrib As XAttribute = New XAttribute(enumValue, enumTab)
        nField.Add(nAttrib)
        nRoot.Add(nField)
        If bSaveFileFieldSeparator Then
            If Any(nRoot.Elements(enumFieldSeparator)) Then nRoot.Elements(enumFieldSeparator).Remove()
            nField = New XElement(enumFieldSeparator)
            nAttrib = New XAttribute(enumValue, FieldSeparator)
            nField.Add(nAttrib)
            nRoot.Add(nField)
        End If

        ' Only when both option groups are saved is the whole spreadsheet options element dropped,
        ' including any other children it holds. When just one group is saved, the blocks below
        ' remove only that group's own children.
        If bSaveDateTimeFormat And bSaveGPSFormat Then
            'remove the existing spreadsheet options first
            If Any(nRoot.Elements(enumSpreadsheetoptions)) Then nRoot.Elements(enumSpreadsheetoptions).Remove()
        End If

        If bSaveDateTimeFormat Then
            Dim nOptions As XElement
            If Not Any(nRoot.Elements(enumSpreadsheetoptions)) Then
                nOptions = New XElement(enumSpreadsheetoptions)
                nRoot.Add(nOptions)
            Else
                nOptions = nRoot.Elements(enumSpreadsheetoptions).First
                ' First throws when no such child exists, so each removal is wrapped in an empty
                ' Try. Only the first occurrence of each element name is removed.
                Try
                    nOptions.Elements(enumDateTimeBoth).First.Remove()
                Catch ex As Exception

                End Try
                Try
                    nOptions.Elements(enumDateField).First.Remove()
                Catch ex As Exception
                End Try
                Try
                    nOptions.Elements(enumTimeField).First.Remove()
                Catch ex As Exception
                End Try
            End If
            ' A combined date/time field is written as one element labelled from pvDateTime and
            ' may carry the Expedition flag. Separate fields produce a date element and a time
            ' element, and the Bravo flag goes on both. The American date flag goes only on the
            ' date-bearing element.
            If bDateTimeInSameField = True Then
                nField = New XElement(enumDateTimeBoth)
                nOptions.Add(nField)
                nAttrib = New XAttribute(enumFieldLabel, pvDateTime.LabelInLog)
                nField.Add(nAttrib)
                If bDateTimeExpedition Then
                    nAttrib = New XAttribute(enumExpedition, True)
                    nField.Add(nAttrib)
                End If
                If bAmericanDate Then
                    nAttrib = New XAttribute(enumAmericanDate, True)
                    nField.Add(nAttrib)
                End If
            Else
                nField = New XElement(enumDateField)
                nOptions.Add(nField)
                nAttrib = New XAttribute(enumFieldLabel, pvDate.LabelInLog)
                nField.Add(nAttrib)
                If bAmericanDate Then
                    nAttrib = New XAttribute(enumAmericanDate, True)
                    nField.Add(nAttrib)
                End If
                If bDateTimeBravo Then
                    nAttrib = New XAttribute(enumBravo, True)
                    nField.Add(nAttrib)
                End If
                nField = New XElement(enumTimeField)
                nOptions.Add(nField)
                nAttrib = New XAttribute(enumFieldLabel, pvTime.LabelInLog)
                nField.Add(nAttrib)
                If bDateTimeBravo Then
                    nAttrib = New XAttribute(enumBravo, True)
                    nField.Add(nAttrib)
                End If
            End If
        End If
        If bSaveGPSFormat Then
            Dim nOptions As XElement
            If Not Any(nRoot.Elements(enumSpreadsheetoptions)) Then
                nOptions = New XElement(enumSpreadsheetoptions)
                nRoot.Add(nOptions)
            Else
                ' The existing options element is reused, so date/time children written just
                ' above, or kept from the file, sit beside the new GPS children.
                nOptions = nRoot.Elements(enumSpreadsheetoptions).First
                'remove any existing gps fields
                Try
                    If Any(nOptions.Elements(enumGPSPos)) Then nOptions.Elements(enumGPSPos).First.Remove()
                Catch
                End Try
                Try
                    If Any(nOptions.Elements(enumGPSLat)) Then nOptions.Elements(enumGPSLat).First.Remove()
                Catch
                End Try
                Try
                    If Any(nOptions.Elements(enumGPSLon)) Then nOptions.Elements(enumGPSLon).First.Remove()
                Catch
                End Try

            End If
            ' A combined position field takes its label and format from pvGPSPos; otherwise
            ' latitude and longitude each get their own element with their own label and format.
            If bGPSLatLonInSameField = True Then
                nField = New XElement(enumGPSPos)
                nOptions.Add(nField)
                nAttrib = New XAttribute(enumFieldLabel, pvGPSPos.LabelInLog)
                nField.Add(nAttrib)
                nAttrib = New XAttribute(enumGPSFormat, pvGPSPos.GPSFormat)
                nField.Add(nAttrib)
            Else
                nField = New XElement(enumGPSLat)
                nOptions.Add(nField)
                nAttrib = New XAttribute(enumFieldLabel, pvGPSLat.LabelInLog)
                nField.Add(nAttrib)
                nAttrib = New XAttribute(enumGPSFormat, pvGPSLat.GPSFormat)
                nField.Add(nAttrib)
                nField = New XElement(enumGPSLon)
                nOptions.Add(nField)
                nAttrib = New XAttribute(enumFieldLabel, pvGPSLon.LabelInLog)
                nField.Add(nAttrib)
                nAttrib = New XAttribute(enumGPSFormat, pvGPSLon.GPSFormat)
                nField.Add(nAttrib)

            End If
        End If

        'PHASE 2: update performance variables.
        Dim pv As clPerfVariable
        Dim nPerfVars As XElement
        ' A fresh list is created for a new file or when none exists. With a new file the root was
        ' just created, so the guarded Remove has nothing to remove.
        If bCreateNewFile Or Not Any(nRoot.Elements(enumPerfVarList)) Then

            Try
                nRoot.Elements(enumPerfVarList).Remove()
            Catch ex As Exception
            End Try
            nPerfVars = New XElement(enumPerfVarList)
            nRoot.Add(nPerfVars)

        Else
            'append remaining perf vars
            nPerfVars = nRoot.Elements(enumPerfVarList).First
            'remove the existing entries of the types being saved, they are added again below
            Dim lOthers As New List(Of XElement)
            ' Each stored entry is parsed into a temporary variable only to learn its calculation
            ' type. Entries whose type is being saved are collected and removed after the loop, so
            ' the live sequence is not changed while it is enumerated. Entries that fail to parse
            ' are silently kept.
            If Any(nPerfVars.Elements(enumPerfVar)) Then
                For Each el As XElement In nPerfVars.Elements(enumPerfVar)
                    Try
                        pv = New clPerfVariable
                        pv.FromXElement(el, "")
                        Select Case pv.CalculationType
                            Case CalculatedPerfVarType.FromGPS, CalculatedPerfVarType.FromPolar
                                ' GPS- and polar-derived entries are removed with the calculated
                                ' variables, and known ones also with the known variables, as they
                                ' are re-added below.
                                If bSaveCalcVars Or (bSaveKnownVars And PerfConstants.KNOWN_PERF_VARS.Contains(pv.Name)) Then
                                    lOthers.Add(el)
                                End If
                            Case CalculatedPerfVarType.Formula, CalculatedPerfVarType.Average, CalculatedPerfVarType.Derivative, CalculatedPerfVarType.FromTable
                                If bSaveCalcVars Then lOthers.Add(el)
                            Case CalculatedPerfVarType.Discretize
                                If bSaveDiscretizedVars Then lOthers.Add(el)
                            Case CalculatedPerfVarType.ManualEntry
                                If bSaveManualEntryVars Then lOthers.Add(el)
                            Case CalculatedPerfVarType.ReadInLog
                                If bSavePerfVars Or bSaveKnownVars Then lOthers.Add(el)
                        End Select
                    Catch ex As Exception

                    End Try
                Next
                ' These removal rules mirror the write filter below, so a type being saved is
                ' replaced rather than duplicated, while entries of types not being saved stay in
                ' the file untouched.
                If lOthers.Count > 0 Then
                    For n As Integer = 0 To lOthers.Count - 1
                        lOthers.Item(n).Remove()
                    Next
                End If
            End If
        End If

        If IsNothing(dcPerfVars) = False Then

            If dcPerfVars.Count <> 0 Then
                ' Variables are written in the order given by GetOrderedPerfVarNames, and each
                ' name is looked up in dcPerfVars.
                Dim strOrder() As String = GetOrderedPerfVarNames()
                For n As Integer = 0 To UBound(strOrder)
                    pv = dcPerfVars(strOrder(n))
                    ' Each empty branch skips the variable. Calibration names are skipped whenever
                    ' bAllowCalibVars is False, whatever their type. For example, a Formula
                    ' variable with bSaveCalcVars False matches the Formula branch and is not
                    ' written, and its old entry was not removed above, so the file keeps its
                    ' previous form.
                    If bAllowCalibVars = False And PerfConstants.KNOWN_PERF_VARS_CALIB.Contains(strOrder(n)) Then
                    ElseIf pv.CalculationType = CalculatedPerfVarType.Average And bSaveCalcVars = False Then
                    ElseIf pv.CalculationType = CalculatedPerfVarType.Formula And bSaveCalcVars = False Then
                    ElseIf pv.CalculationType = CalculatedPerfVarType.Derivative And bSaveCalcVars = False Then
                    ElseIf pv.CalculationType = CalculatedPerfVarType.Discretize And bSaveDiscretizedVars = False Then
                    ElseIf pv.CalculationType = CalculatedPerfVarType.FromTable And bSaveCalcVars = False Then
                    ElseIf pv.CalculationType = CalculatedPerfVarType.FromGPS And bSaveCalcVars = False And Not (bSaveKnownVars And PerfConstants.KNOWN_PERF_VARS.Contains(pv.Name)) Then
                    ElseIf pv.CalculationType = CalculatedPerfVarType.FromPolar And bSaveCalcVars = False And Not (bSaveKnownVars And PerfConstants.KNOWN_PERF_VARS.Contains(pv.Name)) Then
                    ElseIf pv.CalculationType = CalculatedPerfVarType.ReadInLog And bSavePerfVars = False And bSaveKnownVars = False Then
                    ElseIf pv.CalculationType = CalculatedPerfVarType.ManualEntry And bSaveManualEntryVars = False Then
                    Else
                        'these are out of order so should be performed later
                        If pv.Name.ToUpper = enumSOG_K.ToUpper Then Continue For
                        ' These names are skipped here even when their type is selected, so this
                        ' method never writes them to the list.
                        If pv.Name.ToUpper = enumSTW_K.ToUpper Then Continue For
                        If pv.Name.ToUpper = enumBsp2c_K.ToUpper Then Continue For
                        If pv.Name.ToUpper = enumAWA.ToUpper Then Continue For
                        If pv.Name.ToUpper = enumAppTrueWaterAngle.ToUpper Then Continue For
                        If pv.Name.ToUpper = enumWD.ToUpper Then Continue For
                        ' These three names are written with calculation order -1; the match is
                        ' case-sensitive, unlike the skip checks above.
                        If pv.Name = "Starttime" Or pv.Name = "ElapsedTime" Or pv.Name = "Rudder" Then pv.CalculationOrder = -1
                        nField = pv.ToXElement
                        nPerfVars.Add(nField)
                    End If
                Next


            End If
        End If

        ' The document is saved to the same path in every case, even when every variable was
        ' filtered out.
        doc.Save(XMLFilePath)


    End Sub

End Class
End Namespace
