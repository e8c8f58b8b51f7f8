' Maps performance variables onto the columns of a log file's header line and checks how that log
' stores its date and time. MapPerfVarsFromLogFile reads the label line through ReadLabelsLine and
' splits it on FieldSeparator. It then records the column of the date/time and GPS variables and
' of each ReadInLog variable, and removes any variable whose label is absent from dcPerfVars.
' CheckDateTimeFieldsInLog finds the date/time columns again and then reads data rows, setting
' bDateTimeExpedition or bDateTimeBravo when the values are numeric. GetOrderedPerfVarNames and
' GetPerfVars only read dcPerfVars, so after a mapping call they no longer see the removed
' variables.
Imports System.IO
Imports CommonFilesUtil.modUtilities
Namespace PerformanceObjects
Partial Public Class clPerfVarSettings

#Region "Properties"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Buckets variable names by CalculationOrder, orders the buckets ascending and the names
    ''' alphabetically inside each bucket. For example, A (order 2), C (order 1) and B (order 1)
    ''' give B, C, A. Returns Nothing rather than an empty array when there are no variables.
    ''' </summary>
    Public Function GetOrderedPerfVarNames() As String()
        If IsNothing(dcPerfVars) OrElse dcPerfVars.Count = 0 Then Return Nothing

        Dim iOrderToVars As New Dictionary(Of Integer, List(Of String))
        For Each pv As clPerfVariable In dcPerfVars.Values
            If Not iOrderToVars.ContainsKey(pv.CalculationOrder) Then
                iOrderToVars.Add(pv.CalculationOrder, New List(Of String))
            End If
            iOrderToVars(pv.CalculationOrder).Add(pv.Name)
        Next
        Dim lstColumns As New List(Of String)
        Dim sortedorders As New List(Of Integer)
        sortedorders.AddRange(iOrderToVars.Keys.ToArray())
        sortedorders.Sort()
        For Each iOrder As Integer In sortedorders
            Dim colsinorder As List(Of String) = iOrderToVars(iOrder)
            ' Sorts the bucket list in place using the default string comparer, so equal orders
            ' are listed by name rather than by insertion order.
            colsinorder.Sort()
            lstColumns.AddRange(colsinorder.ToArray())
        Next
        Return lstColumns.ToArray()
    End Function

    ''' <summary>
    ''' Bubble sort that swaps FieldIndex and arrCols together, so each name stays paired with its
    ''' index. Both caller arrays are reordered in place. Returns Nothing when either array is
    ''' Nothing or their lengths differ. Example: cols {x,y,z} with indexes {3,1,2}. The first pass
    ''' swaps twice to give {1,2,3} and {y,z,x}, and the second pass swaps nothing, so the loop
    ''' exits.
    ''' </summary>
    Private Function SortColsByFieldIndex(arrCols As String(), FieldIndex As Integer()) As String()
        If IsNothing(arrCols) OrElse IsNothing(FieldIndex) OrElse UBound(arrCols) <> UBound(FieldIndex) Then Return Nothing
        If IsNothing(FieldIndex) OrElse FieldIndex.Length <= 1 Then Return arrCols

        Dim i As Integer
        Dim SortingDone As Boolean
        Dim j As Integer
        Dim holder As Integer
        Dim strHolder As String
        For i = 0 To UBound(FieldIndex)
            SortingDone = False
            For j = 0 To UBound(FieldIndex) - 1
                If FieldIndex(j) > FieldIndex(j + 1) Then
                    ' Set whenever a swap happens in this pass. A pass with no swaps means the
                    ' arrays are ordered.
                    SortingDone = True

                    holder = FieldIndex(j + 1)
                    FieldIndex(j + 1) = FieldIndex(j)
                    FieldIndex(j) = holder

                    strHolder = arrCols(j + 1)
                    arrCols(j + 1) = arrCols(j)
                    arrCols(j) = strHolder
                End If
            Next
            If Not SortingDone Then Exit For
        Next

        Return arrCols
    End Function

    ''' <summary>
    ''' Returns a new dictionary, empty rather than Nothing when nothing matches, holding the
    ''' variables of the given CalculationType keyed by Name. Add throws if two matching variables
    ''' share a Name.
    ''' </summary>
    Public Function GetPerfVars(ByVal CalcType As CalculatedPerfVarType) As Dictionary(Of String, clPerfVariable)
        Dim dc As New Dictionary(Of String, clPerfVariable)
        If IsNothing(dcPerfVars) OrElse dcPerfVars.Count = 0 Then Return dc

        For Each pv As clPerfVariable In dcPerfVars.Values
            If pv.CalculationType = CalcType Then
                dc.Add(pv.Name, pv)
            End If
        Next

        Return dc
    End Function

    ''' <summary>
    ''' Returns True on success, even when WarningMsg lists variables that were dropped. Returns
    ''' False with ErrMsg set on any failure. Unmatched variables are removed from dcPerfVars before
    ''' the compulsory check throws, so a False result can still leave dcPerfVars changed.
    ''' </summary>
    Public Function MapPerfVarsFromLogFile(ByVal LogFilePath As String, ByVal arrCompulsoryVariables As List(Of String), ByRef WarningMsg As String, ByRef ErrMsg As String) As Boolean

        Dim dcLogVariables As New Dictionary(Of String, clPerfVariable)
        WarningMsg = ""
        ErrMsg = ""

        Try

            ' Both an error text and an empty label line are treated as a failure to read the
            ' labels.
            Dim strFirstLine As String = ReadLabelsLine(LogFilePath, 0, 0, 0, ErrMsg)
            If ErrMsg <> "" Or strFirstLine = "" Then
                Throw New Exception(PerformanceRes.m11 & ErrMsg)
            End If
            ' Trailing spaces are always trimmed. Trailing tabs are trimmed only when tab is not
            ' the separator, because with a tab separator they would be trailing columns.
            strFirstLine = strFirstLine.TrimEnd(" ")
            If FieldSeparator <> vbTab Then strFirstLine = strFirstLine.TrimEnd(vbTab)

            ' Repeated after trimming so that a line made only of spaces or tabs is rejected.
            If ErrMsg <> "" Or strFirstLine = "" Then Throw New Exception(PerformanceRes.m11 & ErrMsg)

            Dim strColNames() As String
            Try
                strColNames = Split(strFirstLine, FieldSeparator)
            Catch ex As Exception
                strColNames = Nothing
            End Try

            ' A header with fewer than three columns is rejected. The message shows the line, or a
            ' fallback text when the line is empty.
            If IsNothing(strColNames) OrElse strColNames.Length <= 2 Then Throw New Exception(PerformanceRes.m28 & IIf(strFirstLine <> "", strFirstLine, PerformanceRes.m18))

            Dim i As Integer
            Dim bFound As Boolean

            ' Labels match case-insensitively and the first matching column wins. A missing
            ' date/time label is fatal, unlike ordinary variables, which are only dropped.
            If bDateTimeInSameField Then
                bFound = False
                For i = 0 To UBound(strColNames)
                    If LCase(strColNames(i)) = LCase(pvDateTime.LabelInLog) Then
                        pvDateTime.PositionInLog = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then Throw New Exception(PerformanceRes.m32 & pvDateTime.LabelInLog & PerformanceRes.m33)
            Else
                bFound = False
                For i = 0 To UBound(strColNames)
                    If LCase(strColNames(i)) = LCase(pvDate.LabelInLog) Then
                        pvDate.PositionInLog = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then Throw New Exception(PerformanceRes.m34 & pvDate.LabelInLog & PerformanceRes.m33)

                bFound = False
                For i = 0 To UBound(strColNames)
                    If LCase(strColNames(i)) = LCase(pvTime.LabelInLog) Then
                        pvTime.PositionInLog = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then Throw New Exception(PerformanceRes.m35 & pvTime.LabelInLog & PerformanceRes.m33)
            End If
            ' GPS position columns are required in the same way, either one combined field or
            ' separate latitude and longitude columns.
            If bGPSLatLonInSameField Then
                bFound = False
                For i = 0 To UBound(strColNames)
                    If LCase(strColNames(i)) = LCase(pvGPSPos.LabelInLog) Then
                        pvGPSPos.PositionInLog = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then Throw New Exception(PerformanceRes.m42 & pvGPSPos.LabelInLog & PerformanceRes.m33)
            Else
                bFound = False
                For i = 0 To UBound(strColNames)
                    If LCase(strColNames(i)) = LCase(pvGPSLat.LabelInLog) Then
                        pvGPSLat.PositionInLog = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then Throw New Exception(PerformanceRes.m40 & pvGPSLat.LabelInLog & PerformanceRes.m33)
                bFound = False
                For i = 0 To UBound(strColNames)
                    If LCase(strColNames(i)) = LCase(pvGPSLon.LabelInLog) Then
                        pvGPSLon.PositionInLog = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then Throw New Exception(PerformanceRes.m41 & pvGPSLon.LabelInLog & PerformanceRes.m33)
            End If

            For Each pv As clPerfVariable In dcPerfVars.Values
                ' Only variables read straight from the log need a column. Calculated variables
                ' are left alone.
                If pv.CalculationType = CalculatedPerfVarType.ReadInLog Then
                    bFound = False
                    For i = 0 To UBound(strColNames)
                        If LCase(strColNames(i)) = LCase(pv.LabelInLog) Then
                            pv.PositionInLog = i
                            bFound = True
                            Exit For
                        End If
                    Next
                    ' Every variable with a missing label is recorded, keyed by label and name
                    ' so that variables sharing a label are all kept, sorted by label first.
                    If Not bFound And Not dcLogVariables.ContainsKey(pv.LabelInLog & vbTab & pv.Name) Then
                        dcLogVariables.Add(pv.LabelInLog & vbTab & pv.Name, pv)
                    End If
                End If
            Next

            ' Both strings collect "label  -  name" lines. Every line after the first is prefixed
            ' with a tab.
            Dim ErrVariableLabelAdd As String = ""
            Dim ErrCompulsoryVars As String = ""
            If dcLogVariables.Count > 0 Then
                Dim arrVarLogNames As New List(Of String)
                arrVarLogNames.AddRange(dcLogVariables.Keys.ToArray())
                arrVarLogNames.Sort()
                For Each sLabel As String In arrVarLogNames
                    Dim pv As clPerfVariable = dcLogVariables.Item(sLabel)
                    ' Variables with an empty label are still removed, but they produce no warning
                    ' and no compulsory-variable error.
                    If pv.LabelInLog <> "" Then
                        ErrVariableLabelAdd &= IIf(ErrVariableLabelAdd = "", "", vbTab) & pv.LabelInLog & "  -  " & pv.Name & vbCrLf
                    End If

                    If dcPerfVars.ContainsKey(pv.Name) Then
                        Dim bRemovePerfVOK As Boolean = dcPerfVars.Remove(pv.Name)
                        ' When no compulsory list is given, any variable may be dropped without
                        ' raising an error.
                        If Not IsNothing(arrCompulsoryVariables) Then
                            If arrCompulsoryVariables.Contains(pv.Name) Then
                                If pv.LabelInLog <> "" Then ErrCompulsoryVars &= IIf(ErrCompulsoryVars = "", "", vbTab) & pv.LabelInLog & "  -  " & pv.Name & vbCrLf
                            End If
                        End If
                    End If

                Next
                If ErrVariableLabelAdd <> "" Then
                    WarningMsg = WarningMsg & IIf(WarningMsg = "", "", vbNewLine) & PerformanceRes.m8 & vbNewLine & ErrVariableLabelAdd
                End If

                ' Raised only after every unmatched variable has been removed, so the error lists
                ' all missing compulsory variables at once.
                If ErrCompulsoryVars <> "" Then
                    Throw New Exception(PerformanceRes.m10 & ErrCompulsoryVars)
                End If
            End If
            Return True

        Catch ex As Exception
            FileClose(1)
            ErrMsg = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the date/time columns exist and a populated data row is found, and False
    ''' with ErrMsg otherwise. The numeric flags are only ever set to True here and are never
    ''' cleared.
    ''' </summary>
    Private Function CheckDateTimeFieldsInLog(ByVal LogFile As String, ByRef ErrMsg As String) As Boolean

        Dim LogLine As String, dummy As String
        Dim strCols() As String
        Dim strDateField As String = "", strTimeField As String = ""
        Dim i_Row As Integer
        Dim j_Row As Integer

        ErrMsg = ""

        Try
            ' The date/time variables for the active mode must exist and have labels before the
            ' header is searched.
            If LogFile = "" OrElse Not File.Exists(LogFile) Then Throw New Exception(PerformanceRes.m1)
            If bDateTimeInSameField Then
                If IsNothing(pvDateTime) OrElse pvDateTime.LabelInLog = "" Then Throw New Exception(PerformanceRes.m61)
            Else
                If IsNothing(pvDate) OrElse pvDate.LabelInLog = "" Then Throw New Exception(PerformanceRes.m62)
                If IsNothing(pvTime) OrElse pvTime.LabelInLog = "" Then Throw New Exception(PerformanceRes.m63)
            End If

            'Next is reading the labels/names of the measured log file, saving them into string array
            LogLine = ReadLabelsLine(LogFile, 0, 50, 0, ErrMsg)
            If ErrMsg <> "" Or LogLine = "" Then Throw New Exception(PerformanceRes.m11 & ErrMsg)

            LogLine = LogLine.TrimEnd(" ")
            If FieldSeparator <> vbTab Then LogLine = LogLine.TrimEnd(vbTab)

            If ErrMsg <> "" Or LogLine = "" Then Throw New Exception(PerformanceRes.m11 & ErrMsg)

            strCols = Split(LogLine, FieldSeparator)
            If IsNothing(strCols) OrElse strCols.Length <= 2 Then Throw New Exception(PerformanceRes.m81)

            ' Reset to -1 so that a label missing from this header is detected below, instead of
            ' an older position being reused.
            If bDateTimeInSameField Then
                pvDateTime.PositionInLog = -1
            Else
                pvDate.PositionInLog = -1
                pvTime.PositionInLog = -1
            End If

            ' In separate mode the loop stops only once both columns are found. Because of the
            ' If/ElseIf, if the date and time share a label, only the date gets that column and
            ' the time check then fails.
            For i_Row = 0 To UBound(strCols)
                If bDateTimeInSameField Then
                    If LCase(strCols(i_Row)) <> LCase(pvDateTime.LabelInLog) Then Continue For
                    pvDateTime.PositionInLog = i_Row
                    Exit For
                Else
                    If LCase(strCols(i_Row)) = LCase(pvDate.LabelInLog) Then
                        pvDate.PositionInLog = i_Row
                    ElseIf LCase(strCols(i_Row)) = LCase(pvTime.LabelInLog) Then
                        pvTime.PositionInLog = i_Row
                    End If
                    If pvDate.PositionInLog >= 0 And pvTime.PositionInLog >= 0 Then Exit For
                End If
            Next
            If bDateTimeInSameField Then
                If pvDateTime.PositionInLog < 0 Then
                    Throw New Exception(PerformanceRes.m82 & pvDateTime.LabelInLog & PerformanceRes.m84)
                End If
            Else
                If pvDate.PositionInLog < 0 Then
                    Throw New Exception(PerformanceRes.m82 & pvDate.LabelInLog & PerformanceRes.m85)
                End If
                If pvTime.PositionInLog < 0 Then
                    Throw New Exception(PerformanceRes.m82 & pvTime.LabelInLog & PerformanceRes.m86)
                End If
            End If

            ' i_Row counts every line read, including blank and header lines, so data is examined
            ' only from the tenth line of the file onward.
            i_Row = 0
            j_Row = 10
            Dim strSuspiciousFields() As String = Nothing
            Dim bDataLineFound As Boolean = False
            dummy = ""
            For Each srLine As String In System.IO.File.ReadLines(LogFile)
                dummy = srLine
                i_Row += 1
                If dummy = "" Then Continue For
                If bDateTimeInSameField Then
                    ' The Contains test is a case-sensitive substring match, so any line
                    ' containing the label text anywhere is treated as a header and skipped.
                    If dummy.Contains(pvDateTime.LabelInLog) Then Continue For
                Else
                    If dummy.Contains(pvDate.LabelInLog) Or dummy.Contains(pvTime.LabelInLog) Then Continue For
                End If

                ' A candidate row must be long enough to reach the date/time columns and must have
                ' non-empty values there. Otherwise the next line is tried.
                If i_Row >= j_Row Then
                    Try
                        strSuspiciousFields = Split(dummy, FieldSeparator)
                        If bDateTimeInSameField Then
                            If UBound(strSuspiciousFields) < pvDateTime.PositionInLog Then Continue For
                            If strSuspiciousFields(pvDateTime.PositionInLog) = "" Then Continue For
                            strDateField = strSuspiciousFields(pvDateTime.PositionInLog)
                        Else
                            If UBound(strSuspiciousFields) < pvDate.PositionInLog Then Continue For
                            If UBound(strSuspiciousFields) < pvTime.PositionInLog Then Continue For

                            strDateField = strSuspiciousFields(pvDate.PositionInLog)
                            strTimeField = strSuspiciousFields(pvTime.PositionInLog)
                            If strDateField = "" Then Continue For
                            If strTimeField = "" Then Continue For
                        End If
                        ' The first row that passes is the only sample used for the numeric test
                        ' below.
                        bDataLineFound = True
                        Exit For
                    Catch ex As Exception
                    End Try
                End If
                dummy = ""
                strDateField = ""
                strTimeField = ""
            Next

            ' Fails when no qualifying row exists, for example when the file has fewer than ten
            ' lines.
            If Not bDataLineFound Then Throw New Exception(PerformanceRes.m87)

            ' IsNumeric decides the format: a value such as "45000.25" sets the flag, while a
            ' value containing slashes or colons does not. In separate mode both fields must be
            ' numeric.
            If bDateTimeInSameField Then
                If IsNumeric(strDateField) Then
                    bDateTimeExpedition = True
                End If
            Else
                If IsNumeric(strDateField) And IsNumeric(strTimeField) Then
                    bDateTimeBravo = True
                End If
            End If
            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try

    End Function
#End Region

End Class
End Namespace
