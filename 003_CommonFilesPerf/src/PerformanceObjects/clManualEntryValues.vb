' Keeps named manual-entry values in two stores, Doubles and Strings, and picks the store the
' first time a name is set. The default Value property reads and writes across both stores. Reset
' refills the stores from the manual-entry performance variables and their defaults. Label,
' ToAttribute and LabelChanges render the contents as comma-separated name and value text. The
' remaining members work on names across both stores, and the numeric store is usually visited
' first.
Imports CommonFilesUtil.modUtilities

Namespace PerformanceObjects
    Public Class clManualEntryValues

#Region "Private variables"
        ''' <summary>
        ''' A name normally lives in one store only: the Value setter keeps a name in the store
        ''' where it already is, and ValueFromList clears any numeric entry before it writes text.
        ''' </summary>
        Private dicNumericValues As New Dictionary(Of String, Double)
        Private dicNonNumericValues As New Dictionary(Of String, String)
#End Region

        ''' <summary>
        ''' Gives True only for names in the numeric store, so a text name and an unknown name both
        ''' give False.
        ''' </summary>
        Public Function IsNumericValue(ByVal ManEntryVarName As String) As Boolean
            Return Me.dicNumericValues.ContainsKey(ManEntryVarName)
        End Function
        ''' <summary>
        ''' Reads check the numeric store first and return Nothing for an unknown name.
        ''' </summary>
        Default Public Property Value(ByVal ManEntryVarName As String) As Object
            Get
                If Me.dicNumericValues.ContainsKey(ManEntryVarName) Then
                    Return Me.dicNumericValues(ManEntryVarName)
                ElseIf Me.dicNonNumericValues.ContainsKey(ManEntryVarName) Then
                    Return Me.dicNonNumericValues(ManEntryVarName)
                End If
                Return Nothing
            End Get
            Set(ByVal value As Object)
                ' Setting Nothing is ignored, so a name cannot be cleared this way; RemoveVariable
                ' does that.
                If IsNothing(value) Then
                    Return
                End If
                If Me.dicNumericValues.ContainsKey(ManEntryVarName) Then
                    ' An existing name keeps its store. A value that cannot be converted, such as
                    ' "abc" for a numeric name, is swallowed, and the old value stays.
                    Try
                        Me.dicNumericValues(ManEntryVarName) = value

                    Catch ex As Exception

                    End Try
                ElseIf Me.dicNonNumericValues.ContainsKey(ManEntryVarName) Then
                    Try
                        Me.dicNonNumericValues(ManEntryVarName) = value

                    Catch ex As Exception

                    End Try
                Else
                    ' A new name is classified once by IsNumeric: both "12" and 12 go to the
                    ' numeric store as 12.0, and "J2" goes to the text store.
                    If IsNumeric(value) Then
                        Me.dicNumericValues.Add(ManEntryVarName, value)
                    Else
                        Me.dicNonNumericValues.Add(ManEntryVarName, value)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Always writes to the non-numeric store, even for "12". A number already held under the
        ''' name is dropped, so Value returns the new entry.
        ''' </summary>
        Public WriteOnly Property ValueFromList(ByVal ManEntryVarName As String) As String
            Set(ByVal val As String)
                ' Nothing is ignored, but an empty string is stored.
                If IsNothing(val) Then
                    Return
                End If
                Me.dicNumericValues.Remove(ManEntryVarName)
                If Me.dicNonNumericValues.ContainsKey(ManEntryVarName) Then
                    Try
                        Me.dicNonNumericValues(ManEntryVarName) = val

                    Catch ex As Exception

                    End Try
                Else
                    Me.dicNonNumericValues.Add(ManEntryVarName, val)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Both stores are rebuilt, so any name not backed by a manual-entry variable in dicPV_ is
        ''' dropped, and passing Nothing gives an empty instance.
        ''' </summary>
        Public Sub Reset(ByVal dicPV_ As Dictionary(Of String, clPerfVariable))
            Me.dicNumericValues = New Dictionary(Of String, Double)
            Me.dicNonNumericValues = New Dictionary(Of String, String)
            If Not IsNothing(dicPV_) Then
                For Each perfVar In dicPV_.Values
                    If perfVar.IsManualEntry Then
                        Select Case True
                            Case perfVar.VariableType = PerfVarTypeEnum.FromList
                                ' FromList defaults go through the Value setter, so a default such
                                ' as "3" for a new name lands in the numeric store.
                                Me.Value(perfVar.Name) = perfVar.DefaultValue
                            Case Else
                                Try
                                    ' A default that CDbl cannot convert, such as "abc", is stored
                                    ' as 0.
                                    Me.Value(perfVar.Name) = CDbl(perfVar.DefaultValue)
                                Catch ex As Exception
                                    Me.Value(perfVar.Name) = 0
                                End Try

                        End Select
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' The stores hold only Doubles and Strings, so the copy shares no mutable state with this
        ''' instance.
        ''' </summary>
        Public Function Copy() As clManualEntryValues
            Dim cln As New clManualEntryValues
            cln.dicNumericValues = New Dictionary(Of String, Double)
            cln.dicNonNumericValues = New Dictionary(Of String, String)

            If Me.dicNumericValues.Count > 0 Then
                For Each keyValue In Me.dicNumericValues.Keys
                    cln.dicNumericValues.Add(keyValue, CDbl(Me.dicNumericValues(keyValue)))
                Next
            End If
            If Me.dicNonNumericValues.Count > 0 Then
                For Each keyValue In Me.dicNonNumericValues.Keys
                    cln.dicNonNumericValues.Add(keyValue, Me.dicNonNumericValues(keyValue))
                Next
            End If
            Return cln
        End Function

        Public Function HasVariable(ByVal PerfVarName As String) As Boolean
            If Me.dicNumericValues.ContainsKey(PerfVarName) Then
                Return True
            ElseIf Me.dicNonNumericValues.ContainsKey(PerfVarName) Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Returns the numeric names and then the text names. When both stores are empty it returns
        ''' Nothing, not an empty array. The array grows by one slot for each name.
        ''' </summary>
        Public Function GetVariables() As String()
            Dim varNames() As String = Nothing
            If Not IsNothing(Me.dicNumericValues) Then
                If Me.dicNumericValues.Count > 0 Then
                    For Each keyValue In Me.dicNumericValues.Keys
                        If IsNothing(varNames) Then
                            ReDim varNames(0)
                        Else
                            ReDim Preserve varNames(varNames.Length)
                        End If
                        varNames(UBound(varNames)) = keyValue
                    Next
                End If
            End If
            If Not IsNothing(Me.dicNonNumericValues) Then
                If Me.dicNonNumericValues.Count > 0 Then
                    For Each keyValue In Me.dicNonNumericValues.Keys
                        If IsNothing(varNames) Then
                            ReDim varNames(0)
                        Else
                            ReDim Preserve varNames(varNames.Length)
                        End If
                        varNames(UBound(varNames)) = keyValue
                    Next
                End If
            End If
            Return varNames
        End Function
        ''' <summary>
        ''' Removes a Manual entry variable from the clManualEntryvalues class.
        ''' </summary>
        ''' <param name="varName"></param>
        ''' <remarks></remarks>
        Public Sub RemoveVariable(ByVal varName As String)
            ' Removing an unknown name does nothing.
            If Me.dicNumericValues.ContainsKey(varName) Then
                Me.dicNumericValues.Remove(varName)
            End If
            If Me.dicNonNumericValues.ContainsKey(varName) Then
                Me.dicNonNumericValues.Remove(varName)
            End If
        End Sub
        ''' <summary>
        ''' Gives name:value pairs, numeric first, joined by commas. A numeric Heel of 5 and a text
        ''' Sail of J2 give "Heel:5,Sail:J2". Numbers are turned into text using the current
        ''' culture.
        ''' </summary>
        Public ReadOnly Property Label() As String
            Get
                Dim sResult As String = ""

                If Me.dicNumericValues.Count > 0 Then
                    For Each keyValue In Me.dicNumericValues.Keys
                        sResult &= keyValue & ":" & CDbl(Me.Value(keyValue)) & ","
                    Next
                End If

                If Me.dicNonNumericValues.Count > 0 Then
                    For Each keyValue In Me.dicNonNumericValues.Keys
                        sResult &= keyValue & ":" & CStr(Me.Value(keyValue)) & ","
                    Next
                End If

                If sResult <> "" Then
                    ' Drops the trailing comma that the loops leave.
                    sResult = Mid(sResult, 1, sResult.Length - 1)
                End If
                Return sResult
            End Get
        End Property
        ''' <summary>
        ''' Pairs follow the order of VarNames. A name found in neither store is skipped, and a
        ''' Nothing argument gives an empty string.
        ''' </summary>
        Public ReadOnly Property Label(ByVal VarNames As String()) As String
            Get
                Dim sResult As String = ""
                If IsNothing(VarNames) Then
                    Return ""
                End If
                For indVarName = 0 To UBound(VarNames)
                    If Me.dicNumericValues.ContainsKey(VarNames(indVarName)) Then
                        sResult &= VarNames(indVarName) & ":" & CDbl(Me.Value(VarNames(indVarName))) & ","
                    ElseIf Me.dicNonNumericValues.ContainsKey(VarNames(indVarName)) Then
                        sResult &= VarNames(indVarName) & ":" & CStr(Me.Value(VarNames(indVarName))) & ","
                    End If
                Next

                If sResult <> "" Then
                    sResult = Mid(sResult, 1, sResult.Length - 1)
                End If
                Return sResult
            End Get
        End Property

        ''' <summary>
        ''' Uses the same format as Label but puts = between name and value, as in "Heel=5,Sail=J2".
        ''' </summary>
        Public ReadOnly Property ToAttribute() As String
            Get
                Dim sResult As String = ""

                If Me.dicNumericValues.Count > 0 Then
                    For Each keyValue In Me.dicNumericValues.Keys
                        sResult &= keyValue & "=" & CDbl(Me.Value(keyValue)) & ","
                    Next
                End If

                If Me.dicNonNumericValues.Count > 0 Then
                    For Each keyValue In Me.dicNonNumericValues.Keys
                        sResult &= keyValue & "=" & CStr(Me.Value(keyValue)) & ","
                    Next
                End If

                If sResult <> "" Then
                    sResult = Mid(sResult, 1, sResult.Length - 1)
                End If
                Return sResult
            End Get
        End Property
        ''' <summary>
        ''' Lists only the names that are new or whose text form differs from PrevPerfVar, and
        ''' Nothing means every name is listed. Names present only in PrevPerfVar are not reported.
        ''' With a previous Heel of 5 and Sail of J2, and a current Heel of 6 and Sail of J2, the
        ''' result is "Heel:6".
        ''' </summary>
        Public ReadOnly Property LabelChanges(ByVal PrevPerfVar As clManualEntryValues) As String
            Get
                If IsNothing(PrevPerfVar) Then
                    Return Me.Label
                End If
                Dim sResult As String = ""

                If Me.dicNumericValues.Count > 0 Then
                    For Each keyValue In Me.dicNumericValues.Keys
                        ' Values are compared through ToString, so a numeric 5 in one instance and
                        ' a text "5" in the other count as unchanged.
                        If Not PrevPerfVar.HasVariable(keyValue) OrElse PrevPerfVar(keyValue).ToString <> Me(keyValue).ToString Then
                            sResult &= keyValue & ":" & CDbl(Me.Value(keyValue)) & ","
                        End If
                    Next
                End If

                If Me.dicNonNumericValues.Count > 0 Then
                    For Each keyValue In Me.dicNonNumericValues.Keys
                        If Not PrevPerfVar.HasVariable(keyValue) OrElse PrevPerfVar(keyValue).ToString <> Me(keyValue).ToString Then
                            sResult &= keyValue & ":" & Me.Value(keyValue) & ","
                        End If
                    Next
                End If



                If sResult.Length > 0 Then
                    If Mid(sResult, sResult.Length) = "," Then
                        sResult = Mid(sResult, 1, sResult.Length - 1)
                    End If
                End If
                Return sResult
            End Get
        End Property
        ''' <summary>
        ''' returns true if this instance has same variable/values as the other
        ''' </summary>
        ''' <remarks></remarks>
        Public Function EqualTo(ByVal prfVal As clManualEntryValues) As Boolean
            ' The check goes both ways: names present only in prfVal make the result False. A
            ' Nothing prfVal throws unless this instance is empty.
            If Me.dicNumericValues.Count > 0 Then
                For Each key In Me.dicNumericValues.Keys
                    If Not prfVal.HasVariable(key) Then
                        Return False
                    End If
                    If prfVal(key) <> Me(key) Then
                        Return False
                    End If
                Next
            End If
            If Me.dicNonNumericValues.Count > 0 Then
                For Each key In Me.dicNonNumericValues.Keys
                    If Not prfVal.HasVariable(key) Then
                        Return False
                    End If
                    If prfVal(key) <> Me(key) Then
                        Return False
                    End If
                Next
            End If
            ' The reverse pass checks names only, because the values of shared names were already
            ' compared above.
            Dim otherVars() As String = If(IsNothing(prfVal), Nothing, prfVal.GetVariables())
            If Not IsNothing(otherVars) Then
                For Each key In otherVars
                    If Not Me.HasVariable(key) Then
                        Return False
                    End If
                Next
            End If
            Return True
        End Function

    End Class
End Namespace
