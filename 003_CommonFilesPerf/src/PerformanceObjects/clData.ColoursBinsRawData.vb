' Saves and restores user-chosen colours for each sails-up configuration in an XML settings file,
' reads a sorted list of TWS or TWA wind bins from an element path in an XML file, loads opponent
' boats into the class's Opponents array, and writes data points to a delimited text file. Saving
' replaces the sails-up-to node with one child per dictionary entry, holding a name and the R, G
' and B values. Reading rebuilds the dictionary from those children, and removing deletes the
' node. Failures come back as a ByRef message string, a Boolean, a Nothing result or the Message
' event. SaveRawDataFile writes through VB file number 1, which it closes before opening and again
' when it finishes.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.modExcel
Imports CommonFilesUtil.JalneRel
Imports CommonFilesPerf.PerformanceObjects.clPerfVariable
Imports System.Drawing
Imports System.Windows.Forms
Imports MathNet.Numerics.Statistics
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports CommonFilesUtil.clErrorHandling

Imports System.Xml.Linq

Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports CommonFilesPerf.SharedResources
Imports System.Linq
Imports MathNet.Numerics


Namespace PerformanceObjects
    Partial Public Class clData

#Region "Save / Load user-defined SailsUpToColours"


        ''' <summary>
        ''' Returns a dictionary from sails-up name to an opaque colour. A missing file, unreadable
        ''' XML or an exception while finding the node gives an empty dictionary with err set. An
        ''' absent node, or a node with no configuration children, also gives an empty dictionary
        ''' but leaves err as "".
        ''' </summary>
        Public Function ReadSailsUpToColour_FromXMLFile(ByVal XMLFilePath As String, ByRef err As String) As Dictionary(Of String, Color)
            Dim dcSailsUpToColour As New Dictionary(Of String, System.Drawing.Color)
            Dim xDoc As XDocument
            Dim xRoot As XElement
            Dim xElUpTo As XElement

            err = ""

            If IO.File.Exists(XMLFilePath) = False Then
                err = LANG_ERR_FILE_DOESNT_EXIST & XMLFilePath
                ReadSailsUpToColour_FromXMLFile = dcSailsUpToColour
                Exit Function
            Else
                Try
                    xDoc = XDocument.Load(XMLFilePath)
                Catch exLoadFile As Exception
                    err = LANG_ERR_INVALID_XML_FILE & exLoadFile.Message
                    ReadSailsUpToColour_FromXMLFile = dcSailsUpToColour
                    Exit Function
                End Try
                xRoot = xDoc.Root

                ' Both absent cases exit with an empty dictionary, so the loop below only runs
                ' when at least one configuration element exists.
                Try
                    With xRoot
                        xElUpTo = .Element(ELEM_SAILS_UP_TO)
                        If IsNothing(xElUpTo) = True Then
                            ReadSailsUpToColour_FromXMLFile = dcSailsUpToColour
                            Exit Function
                        ElseIf xElUpTo.Elements(ELEM_SAIL_CONFIGURATION).Count = 0 Then
                            ReadSailsUpToColour_FromXMLFile = dcSailsUpToColour
                            Exit Function
                        End If
                    End With
                Catch exReadSailsUpToColour As Exception
                    err = LANG_ERR_READING_SAVED_SAILSUPTO_COLOURS & " " & exReadSailsUpToColour.Message
                    ReadSailsUpToColour_FromXMLFile = dcSailsUpToColour
                    Exit Function
                End Try

                ' Ok read sails up to
                Dim xElSailUpToColour As XElement
                Dim SailsUpto As String
                Dim ARGB_R As Integer
                Dim ARGB_G As Integer
                Dim ARGB_B As Integer
                Dim oCol As Color
                ' Each element is read on its own. If an attribute is missing, a value is not an
                ' integer, a component is outside 0 to 255 (Color.FromArgb throws) or a name
                ' repeats (Dictionary.Add throws), only that element is dropped. No message is
                ' given, and the entries already read are kept. For example, with two elements
                ' named the same, the first one wins.
                For Each xElSailUpToColour In xElUpTo.Elements(ELEM_SAIL_CONFIGURATION)
                    Try
                        SailsUpto = xElSailUpToColour.Attribute(ATTR_NAME).Value.ToString
                        ARGB_R = CInt(xElSailUpToColour.Attribute(ATTR_ARGB_R).Value.ToString)
                        ARGB_G = CInt(xElSailUpToColour.Attribute(ATTR_ARGB_G).Value.ToString)
                        ARGB_B = CInt(xElSailUpToColour.Attribute(ATTR_ARGB_B).Value.ToString)

                        ' Only RGB is stored, so alpha is forced to 255, and any alpha in a saved
                        ' colour is lost on the round trip.
                        oCol = Color.FromArgb(255, ARGB_R, ARGB_G, ARGB_B)

                        dcSailsUpToColour.Add(SailsUpto, oCol)

                    Catch exSailsUpToElement As Exception
                    End Try
                Next

                ReadSailsUpToColour_FromXMLFile = dcSailsUpToColour
            End If
        End Function

        ''' <summary>
        ''' A Nothing or empty dictionary returns True without touching the file, so saving an empty
        ''' dictionary keeps the colours already stored. Use RemoveSailsUpToColour_FromXMLFile to
        ''' clear them.
        ''' </summary>
        Public Function SaveSailsUpToColour_ToXMLFile(ByVal XMLFilePath As String, ByVal dcSailsUpToColour As Dictionary(Of String, System.Drawing.Color), ByRef err As String) As Boolean
            Dim i As Integer
            Dim lstSailsUpTo As List(Of String)
            Dim arrSailsUpTo As String()

            Dim xDoc As XDocument
            Dim xRoot As XElement
            Dim xElUpTo As XElement
            Dim xElSailUpToColour As XElement
            Dim xAttribute As XAttribute

            If IsNothing(dcSailsUpToColour) = True OrElse dcSailsUpToColour.Count = 0 Then Return True
            err = ""

            ' An existing file is loaded so its other sections survive the save. Only the first
            ' sails-up-to node is removed, and an exception during that removal is ignored.
            If IO.File.Exists(XMLFilePath) = True Then
                Try
                    xDoc = XDocument.Load(XMLFilePath)
                Catch exLoadFile As Exception
                    err = LANG_ERR_INVALID_XML_FILE & exLoadFile.Message
                    Return False
                End Try
                xRoot = xDoc.Root
                Try
                    ' Drop existing data: remove existing sailsup to node
                    If xRoot.Elements(ELEM_SAILS_UP_TO).Any = True Then
                        xRoot.Elements(ELEM_SAILS_UP_TO).First.Remove()
                    End If
                Catch exSaveLVConfig As Exception

                End Try
            Else
                ' Create new XDocument
                xDoc = New XDocument
                ' A new file gets a bare root element named ELEM_ROOT, which later saves and reads
                ' then reuse.
                xDoc.AddFirst(New XElement(ELEM_ROOT))
                xRoot = xDoc.Root
            End If

            Try
                ' Recreate SailsUpTo node
                xElUpTo = New XElement(ELEM_SAILS_UP_TO)
                ' The rebuilt node is appended at the end of the root, so it moves after any
                ' sibling sections each time the file is saved.
                xRoot.Add(xElUpTo)

                ' Add processed sailsupto
                lstSailsUpTo = dcSailsUpToColour.Keys.ToList
                If lstSailsUpTo.Count > 0 Then
                    arrSailsUpTo = lstSailsUpTo.ToArray
                    ' Writes one configuration element per key. R, G and B are stored as byte
                    ' values (0 to 255), which the reader parses back with CInt.
                    For i = 0 To UBound(arrSailsUpTo) Step 1
                        Dim oCol = dcSailsUpToColour(arrSailsUpTo(i))
                        xElSailUpToColour = New XElement(ELEM_SAIL_CONFIGURATION)
                        xElUpTo.Add(xElSailUpToColour)

                        xAttribute = New XAttribute(ATTR_NAME, arrSailsUpTo(i))
                        xElSailUpToColour.Add(xAttribute)

                        xAttribute = New XAttribute(ATTR_ARGB_R, oCol.R)
                        xElSailUpToColour.Add(xAttribute)

                        xAttribute = New XAttribute(ATTR_ARGB_G, oCol.G)
                        xElSailUpToColour.Add(xAttribute)

                        xAttribute = New XAttribute(ATTR_ARGB_B, oCol.B)
                        xElSailUpToColour.Add(xAttribute)

                    Next i
                End If

                ' Overwrites the whole file. Any exception from building or writing returns False
                ' with the exception message in err.
                xDoc.Save(XMLFilePath)
                Return True
            Catch exSaveBoatConfig As Exception
                err = exSaveBoatConfig.Message
                Return False
            End Try

        End Function


        ''' <summary>
        ''' Deletes the first sails-up-to node and rewrites the file. Returns True when the file
        ''' does not exist, and also when the node is absent; in that case the file is saved
        ''' unchanged.
        ''' </summary>
        Public Function RemoveSailsUpToColour_FromXMLFile(ByVal XMLFilePath As String, ByRef err As String) As Boolean
            err = ""

            Try
                If IO.File.Exists(XMLFilePath) = True Then
                    Dim xDoc As XDocument = XDocument.Load(XMLFilePath)
                    Dim xRoot As XElement = xDoc.Root

                    If xRoot.Elements(ELEM_SAILS_UP_TO).Any = True Then
                        ' Both branches remove the same node, whatever
                        ' NO_USER_DEFINED_SAILS_CONFIG holds.
                        Select Case NO_USER_DEFINED_SAILS_CONFIG
                            Case 0
                                xRoot.Elements(ELEM_SAILS_UP_TO).First.Remove()
                            Case Else
                                xRoot.Elements(ELEM_SAILS_UP_TO).First.Remove()
                        End Select

                    End If


                    xDoc.Save(XMLFilePath)
                End If
                Return True
            Catch exRemove As Exception
                err = exRemove.Message
                Return False
            End Try

        End Function

#End Region

        ''' <summary>
        ''' Returns the distinct numeric bins in increasing order, for TWS when bTWS is True and for
        ''' TWA otherwise. Returns Nothing when the file or element is missing, when no numeric
        ''' value remains, or on any error. Errors are raised as debug-level Message events. xmlPath
        ''' is a comma-separated list of element names walked down from the root.
        ''' </summary>
        Public Function ReadWindBinFromXMLFile(ByVal xmlFilePath As String, ByVal xmlPath As String, ByVal bTWS As Boolean) As Double()
            Dim strXMLArray() As String
            Dim i As Integer
            Dim lstXmlWindBins As New List(Of Double)
            Dim xdoc As XDocument
            Dim xRoot As XElement
            Dim xEl As XElement

            xmlPath = RemoveFirstLastSpecialCharacter(xmlPath, ",")

            If IO.File.Exists(xmlFilePath) = False Then
                ReadWindBinFromXMLFile = Nothing
                Exit Function
            End If

            Try
                xdoc = XDocument.Load(xmlFilePath)
                strXMLArray = Split(xmlPath, ",")
                xRoot = xdoc.Root

                If IsNothing(strXMLArray) = False AndAlso strXMLArray.Length > 0 Then
                    If strXMLArray(0) <> "" Then
                        ' For each name that differs from the current element's name, the direct
                        ' children of the current element are searched, and the first child with
                        ' that name becomes current. A name with no match leaves the current
                        ' element unchanged, so a wrong segment is skipped rather than failing.
                        ' Example: for path "Root,Bins" with a root named Root, the first segment
                        ' matches and is skipped, and the second moves to the child Bins. An empty
                        ' path stays at the root.
                        For i = 0 To UBound(strXMLArray) Step 1
                            If xRoot.Name.ToString <> strXMLArray(i) Then
                                For Each xEl In xRoot.Elements
                                    If xEl.Name.ToString = strXMLArray(i) Then
                                        xRoot = xEl
                                        Exit For
                                    End If
                                Next
                            End If
                        Next i
                    End If
                End If
                xEl = Nothing

                ' Only the first TWS or TWA child of the reached element is used; any later ones
                ' are ignored.
                If bTWS = True Then
                    If xRoot.Elements(ELEM_WIND_BIN_TWS).Any = False Then
                        ReadWindBinFromXMLFile = Nothing
                        Exit Function
                    End If
                    xEl = xRoot.Element(ELEM_WIND_BIN_TWS)
                Else
                    If xRoot.Elements(ELEM_WIND_BIN_TWA).Any = False Then
                        ReadWindBinFromXMLFile = Nothing
                        Exit Function
                    End If
                    xEl = xRoot.Element(ELEM_WIND_BIN_TWA)
                End If

                If IsNothing(xEl) = True Then
                    RaiseEvent Message(LANG_ERR_READING_WIND_BIN_FROM_XML, clErrorHandling.MessageTypeEnum.DebugPurpose)
                    ReadWindBinFromXMLFile = Nothing
                    Exit Function
                End If

                Try
                    ' Bin values are one comma-separated attribute, as clConfigFile writes it. For
                    ' example, "8,4,abc,8,12" gives {4, 8, 12}. A missing attribute throws here and
                    ' ends in the Catch, returning Nothing.
                    strXMLArray = Split(xEl.Attribute(ATTR_VALUE).Value.ToString, COL_DELIM)
                    If IsNothing(strXMLArray) = False Then
                        For i = 0 To UBound(strXMLArray) Step 1
                            If modUtilities.IsNumeric(strXMLArray(i)) = True Then
                                ' Duplicates are found by exact Double equality after CDbl, so "8"
                                ' and "8.0" count as the same bin.
                                If lstXmlWindBins.Contains(CDbl(strXMLArray(i))) = False Then
                                    lstXmlWindBins.Add(CDbl(strXMLArray(i)))
                                End If
                            End If
                        Next i
                        ' Sort increasing
                        lstXmlWindBins.Sort()
                    End If
                Catch exElem As Exception
                    RaiseEvent Message(LANG_ERR_READING_SAVED_WIND_BINS_FROM_ELEMENT & " " & exElem.Message, clErrorHandling.MessageTypeEnum.DebugPurpose)
                    ReadWindBinFromXMLFile = Nothing
                    Exit Function
                End Try

                ' An empty list becomes Nothing rather than an empty array, so callers only need
                ' to test for Nothing.
                If lstXmlWindBins.Count = 0 Then ReadWindBinFromXMLFile = Nothing : Exit Function
                ReadWindBinFromXMLFile = lstXmlWindBins.ToArray

            Catch exRootError As Exception
                RaiseEvent Message(LANG_ERR_READING_SAVED_WIND_BINS & " " & exRootError.Message, clErrorHandling.MessageTypeEnum.DebugPurpose)
                ReadWindBinFromXMLFile = Nothing
            End Try


        End Function

        ''' <summary>
        ''' Replaces the Opponents array. It is cleared to Nothing first, so a False return because
        ''' there are no boats leaves Opponents as Nothing. Each boat element adds one clOpponent,
        ''' and the array grows by one element per boat.
        ''' </summary>
        Public Function ReadOpponentsFromXElement(xRoot As XElement, ByRef ErrMsg As String) As Boolean
            ErrMsg = ""

            Opponents = Nothing

            If xRoot.Elements(ELEM_BOATS).Any = False OrElse xRoot.Elements(ELEM_BOATS).Elements(ELEM_BOAT).Any = False Then
                Return False
            End If

            Try
                ' At this point we have Opponents Element -> read Boats elements
                For Each xElBoat As XElement In xRoot.Elements(ELEM_BOATS).Elements(ELEM_BOAT)
                    If IsNothing(Opponents) Then
                        ReDim Opponents(0)
                    Else
                        ReDim Preserve Opponents(Opponents.Length) ' Increase array size (just add 1 element)
                    End If
                    Opponents(UBound(Opponents)) = New clOpponent
                    ' A missing name attribute throws and ends the whole loop with False.
                    ' Opponents read before that stay in the array, and the last slot holds a new
                    ' clOpponent with no name. The team name is copied from the boat name.
                    Opponents(UBound(Opponents)).BoatName = xElBoat.Attribute(ATTR_NAME).Value
                    Opponents(UBound(Opponents)).TeamName = Opponents(UBound(Opponents)).BoatName

                    Try
                        ' Blue is used when reading the colour attribute throws, for example when
                        ' the attribute is missing.
                        Opponents(UBound(Opponents)).Colour = Color.FromName(xElBoat.Attribute(ATTR_COLOUR).Value)
                    Catch exHex As Exception
                        Opponents(UBound(Opponents)).Colour = Color.Blue
                    End Try

                    ' -1 is VB's numeric value of True.
                    Opponents(UBound(Opponents)).bIsCurrent = -1 ' original value = True (All opponent boats included in analysis by default)
                Next
                Return True
            Catch ex As Exception
                ErrMsg = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Writes an optional header line and one line per data point to FileName, with fields
        ''' separated by COL_DELIM. Returns True on success. Any failure, including having no data
        ''' points, raises a Message event and returns False.
        ''' </summary>
        Public Function SaveRawDataFile(FileName As String, PTS As clDataPoints, strPerfVariables() As String, bUseLogFileVarNames As Boolean, _
                                        bDisplayBoatName As Boolean, bDisplaySailsUp As Boolean, bDisplayBoatConfig As Boolean, cBoatConfig As clBoatConfigTeam, _
                                            bAppend As Boolean, bDisplayLabels As Boolean, DateFormat As String) As Boolean
            Dim chFileName As String
            Dim i As Integer
            Dim arrVars() As clPerfVariable = Nothing
            Try

                If IsNothing(PTS) = False Then
                    If PTS.HasDataPoints = False Then
                        Throw New Exception(LANG_ERR_NO_DATA_TO_SAVE)
                    End If
                Else
                    Throw New Exception(LANG_ERR_NO_DATA_TO_SAVE)
                End If

                chFileName = FileName
                ' Closes file number 1 first in case it was left open. Append mode adds to an
                ' existing file, and Output mode replaces it.
                FileClose(1)
                FileOpen(1, chFileName, IIf(bAppend = True, OpenMode.Append, OpenMode.Output))

                ' Add lines for each variable selected
                If IsNothing(strPerfVariables) = False Then
                    For i = 0 To UBound(strPerfVariables) Step 1
                        If IsNothing(arrVars) Then
                            ReDim arrVars(0)
                        Else
                            ReDim Preserve arrVars(arrVars.Length) ' Increase array size (just add 1 element)
                        End If

                        Try
                            arrVars(UBound(arrVars)) = dcPerfVars(strPerfVariables(i))
                        Catch ex As Exception
                            RaiseMessage("Data:Save ASCII Termfile - Error while trying to get 'Var Definition' for " & strPerfVariables(i), MessageTypeEnum.ErrorWarning Or MessageTypeEnum.LogFileOnly)

                            ' The failed lookup has already grown the array to n+1 elements, so
                            ' the upper bound Length - 2 brings it back to n. Example: with 3
                            ' found and a 4th failing, Length is 4 and ReDim to bound 2 leaves 3.
                            ' If the first lookup fails, the bound is -1, which leaves an empty
                            ' array rather than Nothing. The next ReDim Preserve arrVars(0) then
                            ' still grows it correctly.
                            ReDim Preserve arrVars(arrVars.Length - 2) ' go back to previous array size (i.e. remove last element)
                        End Try
                    Next i
                Else
                    For Each oPerfVadr In dcPerfVars.Values
                        If oPerfVadr.IsManualEntry Or oPerfVadr.IsNumeric Then
                            If IsNothing(arrVars) Then
                                ReDim arrVars(0)
                            Else
                                ReDim Preserve arrVars(arrVars.Length) ' Increase array size (just add 1 element)
                            End If
                            arrVars(UBound(arrVars)) = oPerfVadr
                        End If
                    Next
                End If

                ' A boat config that is requested but not supplied is logged, and the config
                ' columns are dropped instead of failing the save.
                If bDisplayBoatConfig = True And IsNothing(cBoatConfig) = True Then
                    RaiseEvent Message(MSG_MAIN_PARAM_CONFIG_NOT_DEFINED, clErrorHandling.MessageTypeEnum.ErrorWarning Or clErrorHandling.MessageTypeEnum.LogFileOnly)
                    bDisplayBoatConfig = False
                End If

                ' Display labels
                Dim strLine As String
                ' The header is built in the same field order as the rows below: boat name,
                ' date-time, sails-up, variables, then config.
                If bDisplayLabels Then
                    strLine = ""
                    If bDisplayBoatName = True Then strLine = VarString & COL_DELIM
                    strLine = strLine & VarDate_Time & COL_DELIM
                    If bDisplaySailsUp = True Then strLine = strLine & "SailsUpTo" & COL_DELIM
                    ' Add 1 line for each selected variable
                    If IsNothing(arrVars) = False Then
                        For Each oVar In arrVars
                            strLine = strLine & IIf(bUseLogFileVarNames = True, oVar.LabelInLog, oVar.Name) & COL_DELIM
                        Next
                    End If

                    If bDisplayBoatConfig = True Then
                        strLine = strLine & "Hull" & vbTab
                        strLine = strLine & "Port Rudder" & vbTab
                        strLine = strLine & "Stbd Rudder" & vbTab
                        strLine = strLine & "Keel" & vbTab
                        strLine = strLine & "Bulb" & vbTab
                        strLine = strLine & "Mast" & vbTab
                        strLine = strLine & "Mast Rake" & vbTab
                        strLine = strLine & "Boom" & vbTab
                        strLine = strLine & "Dagger Board" & vbTab
                    End If

                    ' Every field is added with a trailing separator, so the last character is cut
                    ' off. The date-time field is always present, so the line is never empty here.
                    strLine = Mid(strLine, 1, strLine.Length - 1) ' remove last vbTab
                    PrintLine(1, strLine)
                End If

                ' add 1 line for each data point
                For i = 0 To PTS.NumDataPoints - 1 Step 1

                    strLine = ""
                    If bDisplayBoatName = True Then strLine = PTS.BoatName(i) & COL_DELIM
                    strLine = strLine & Format(PTS.DateTime(i), DateFormat) & COL_DELIM
                    If bDisplaySailsUp = True Then strLine = strLine & PTS.SailsUp(i).Label & COL_DELIM
                    If IsNothing(arrVars) = False AndAlso arrVars.Length > 0 Then

                        For Each oVar In arrVars
                            ' The output format depends on the variable type. Manual entries are
                            ' written raw with ToString, DateOnly values use DateFormat, and
                            ' TimeOnly values use HH:mm:ss. A NULLSTRINGTYPE variable adds no
                            ' field to the row.
                            If oVar.IsManualEntry Then
                                strLine = strLine & PTS.Value(i, oVar.Name).ToString & COL_DELIM
                            ElseIf oVar.VariableType = PerfVarTypeEnum.DateOnly Then
                                strLine = strLine & Format(PTS.Value(i, oVar.Name), DateFormat) & COL_DELIM
                            ElseIf oVar.VariableType = PerfVarTypeEnum.TimeOnly Then
                                strLine = strLine & Format(PTS.Value(i, oVar.Name), "HH:mm:ss") & COL_DELIM
                            ElseIf oVar.VariableType <> PerfVarTypeEnum.NULLSTRINGTYPE Then
                                If oVar.VariableType = PerfVarTypeEnum.GPSPos Then
                                    ' A GPS variable ignores its own value. It writes GPS_N and
                                    ' GPS_E from DegToGPSPos, each to three decimals, in one
                                    ' field: north followed by an apostrophe and a space, then
                                    ' east followed by a double quote.
                                    strLine = strLine & Format(JalneRel.LatLong.DegToGPSPos(PTS.GPS_N(i)), "0.000") & "' "
                                    strLine = strLine & Format(JalneRel.LatLong.DegToGPSPos(PTS.GPS_E(i)), "0.000") & """" & COL_DELIM
                                Else
                                    If oVar.IsNumeric Then
                                        ' Numeric values are rounded to the variable's Decimals.
                                        ' If reading or rounding fails, the field is left empty,
                                        ' so the row keeps the same number of separators.
                                        Try
                                            strLine = strLine & JalneRel.Misc.MathRound(PTS.Value(i, oVar.Name), oVar.Decimals) & COL_DELIM
                                        Catch ex As Exception
                                            strLine = strLine & COL_DELIM
                                        End Try
                                    Else
                                        Try
                                            strLine = strLine & PTS.Value(i, oVar.Name).ToString & COL_DELIM
                                        Catch ex As Exception
                                            strLine = strLine & COL_DELIM
                                        End Try
                                    End If
                                End If

                            End If
                        Next
                    End If

                    ' The same config values from the single cBoatConfig are repeated on every
                    ' row.
                    If bDisplayBoatConfig = True Then
                        strLine = strLine & cBoatConfig.Hull & COL_DELIM
                        strLine = strLine & cBoatConfig.PortRudder & COL_DELIM
                        strLine = strLine & cBoatConfig.StbdRudder & COL_DELIM
                        strLine = strLine & cBoatConfig.Keel & COL_DELIM
                        strLine = strLine & cBoatConfig.Bulb & COL_DELIM
                        strLine = strLine & cBoatConfig.Mast & COL_DELIM
                        strLine = strLine & cBoatConfig.MastRake & COL_DELIM
                        strLine = strLine & cBoatConfig.Boom & COL_DELIM
                        strLine = strLine & cBoatConfig.DaggerBoard & COL_DELIM
                    End If

                    strLine = Mid(strLine, 1, strLine.Length - 1) ' remove last vbTab

                    PrintLine(1, strLine)

                Next i

                ' Closes the file on success; the Catch below closes it as well.
                FileClose(1)

                Return True

            Catch ex2 As Exception
                RaiseEvent Message(LANG_ERR_SAVING_RAW_FILE & ex2.Message, clErrorHandling.MessageTypeEnum.ErrorWarningMustFixe)
                FileClose(1)
                Return False
            End Try
        End Function


    End Class

End Namespace
