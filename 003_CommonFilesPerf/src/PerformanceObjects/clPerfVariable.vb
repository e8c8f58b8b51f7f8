' Defines one performance variable: where its value comes from (read from the log, entered by
' hand, or calculated), how it is formatted, and which values it may take. It also reads and
' writes that definition as a "PerfVariable" XML element. CalculationFormula does double duty: for
' calculated types it holds a formula, and for list-type variables it holds the allowed values
' joined by clPerformanceLog.XML_TEXTFIELD_SEPARATOR. Discretize variables instead keep their
' values in a private list of doubles. FromXElement normalizes and validates what it reads, and
' may change VariableType, CalculationOrder and CalculationFormula. ToXElement rewrites the list
' in CalculationFormula for manual-entry lists before writing it.
Imports System.Windows
Imports CommonFilesUtil

Namespace PerformanceObjects

    ''' <summary>
    ''' Index, PositionInLog, IsPhaseVariable, the HasPhase flags, IsBoatDayConfig, DisplayOrder,
    ''' AlviNor_DB_VariableName, jvars, o_jvars and bSelected are copied but never written to XML.
    ''' </summary>
    Public Class clPerfVariable
        Public Index As Integer
        Public PositionInLog As Integer = -1
        Public Name As String = ""
        Public LabelInLog As String = ""
        Public IsMagnetic As Boolean = False
        Public AlviNor_DB_VariableName As String = ""

        ''' <summary>
        ''' Decides how the value is obtained and which other fields matter. ReadInLog uses
        ''' LabelInLog, ManualEntry uses DefaultValue and, for lists, the choices in
        ''' CalculationFormula. Every other type counts as calculated (see IsCalculated).
        ''' </summary>
        Public CalculationType As CalculatedPerfVarType = CalculatedPerfVarType.ReadInLog
        ''' <summary>
        ''' Holds a formula for calculated types. For text or list variables and for Average it
        ''' holds values joined by clPerformanceLog.XML_TEXTFIELD_SEPARATOR. Crossover keeps its
        ''' list after a hyphen (see TextFields).
        ''' </summary>
        Public CalculationFormula As String = ""
        Public CalculationOrder As Integer = 0
        Public IsPhaseVariable As Boolean = True
        Public HasPhaseMin As Boolean = False
        Public HasPhaseMax As Boolean = False
        Public HasPhaseStdDev As Boolean = False
        Public IsBoatDayConfig As Boolean = False
        Public VariableType As PerfVarTypeEnum
        Public DefaultValue As String = ""
        Public Units As String = ""
        Public SignDependsOnTack As Boolean = False
        Public IsGhost As Boolean = False
        Public InvertSign As Boolean = False
        ''' <summary>
        ''' Backing field for Decimals. FormatString is kept in step only through the Decimals
        ''' setter, so code that writes this field directly, as Copy does, must also set
        ''' FormatString.
        ''' </summary>
        Dim _Decimals As Integer = 2
        Public FormatString As String = "0.00"
        Public GPSFormat As String = ""
        Public Comments As String
        Public DisplayOrder As Integer = 0
        '------------------------------------------------------------------------------------
        Public jvars As Integer
        Public o_jvars As Integer
        Public bSelected As Boolean = True

        Public Property Decimals() As Integer
            Get
                ' Non-numeric variables always report 0 decimals, whatever is stored, so
                ' ToXElement writes 0 for them.
                If IsNumeric() = False Then Return 0
                Return _Decimals
            End Get
            Set(ByVal value As Integer)
                _Decimals = value
                ' Rebuilds FormatString from the count: 3 gives "0.000", while 0 or any negative
                ' value gives just "0" because the loop body never runs.
                FormatString = "0"
                If _Decimals >= 1 Then
                    FormatString &= "."
                    For i As Integer = 1 To _Decimals
                        FormatString &= "0"
                    Next
                End If
            End Set
        End Property

        ''' <summary>
        ''' True for every type except ReadInLog and ManualEntry, so FromTable, Discretize, Average
        ''' and Crossover are all calculated. FromXElement relies on this to force CalculationOrder
        ''' to at least 1.
        ''' </summary>
        ReadOnly Property IsCalculated() As Boolean
            Get
                Return CalculationType <> CalculatedPerfVarType.ReadInLog And CalculationType <> CalculatedPerfVarType.ManualEntry
            End Get
        End Property

        ReadOnly Property IsFromLog() As Boolean
            Get
                Return CalculationType = CalculatedPerfVarType.ReadInLog
            End Get
        End Property

        ReadOnly Property IsManualEntry() As Boolean
            Get
                Return CalculationType = CalculatedPerfVarType.ManualEntry
            End Get
        End Property

        ReadOnly Property IsFromTable() As Boolean
            Get
                Return CalculationType = CalculatedPerfVarType.FromTable
            End Get
        End Property

        ReadOnly Property IsDiscretizedVar() As Boolean
            Get
                Return CalculationType = CalculatedPerfVarType.Discretize
            End Get
        End Property

        Function IsNumeric() As Boolean
            ' The text check comes first so that a FromList variable under ManualEntry, Crossover,
            ' Discretize or Aggregate is never numeric. Other and FromList types never count as
            ' numeric.
            If IsTextValue() = True Then Return False

            Return VariableType = PerfVarTypeEnum.Angle180 Or VariableType = PerfVarTypeEnum.Angle360 Or
                    VariableType = PerfVarTypeEnum.Scalar Or VariableType = PerfVarTypeEnum.DiscreteInt
        End Function

        Function IsTextValue() As Boolean
            ' A Text type is always text. FromList counts only under the four listed calculation
            ' types, so a ReadInLog FromList variable is neither text nor numeric.
            If VariableType = PerfVarTypeEnum.Text Then Return True

            Return (CalculationType = CalculatedPerfVarType.ManualEntry Or
                CalculationType = CalculatedPerfVarType.Crossover Or
                CalculationType = CalculatedPerfVarType.Discretize Or
                CalculationType = CalculatedPerfVarType.Aggregate) AndAlso VariableType = PerfVarTypeEnum.FromList
        End Function
        '------------------------------------------------------------------------------------------
        Public PerfVarFromTable As clPerfVarFromTable = Nothing
        '------------------------------------------------------------------------------------------
        Private _DiscretizedValues As List(Of Double) = New List(Of Double)

        ''' <summary>
        ''' Discretize values are stored apart from CalculationFormula in this list. AddTextField
        ''' fills it, TextFields reads it back as strings, and this sorts it ascending.
        ''' </summary>
        Sub SortDiscretizedValueFields()
            If _DiscretizedValues.Count = 0 Then Return
            _DiscretizedValues.Sort()
        End Sub

        Function TextFields() As String()
            ' Average returns the split formula without the IsTextValue check. If the split
            ' throws, control falls through to the checks below.
            If CalculationType = CalculatedPerfVarType.Average Then
                Try
                    Return Split(CalculationFormula, clPerformanceLog.XML_TEXTFIELD_SEPARATOR)
                Catch ex As Exception
                End Try
            End If
            ' Returns the stored doubles as strings in list order, or Nothing when none have been
            ' added. Double.ToString uses the current culture.
            If CalculationType = CalculatedPerfVarType.Discretize Then
                If _DiscretizedValues.Count = 0 Then
                    Return Nothing
                End If
                Dim txts As New List(Of String)
                For i As Integer = 0 To _DiscretizedValues.Count - 1
                    txts.Add(_DiscretizedValues(i).ToString)
                Next
                Return txts.ToArray
            End If
            If IsTextValue() = False Then Return Nothing
            Try
                If CalculationType = CalculatedPerfVarType.Crossover Then
                    ' Splits on every hyphen and keeps only the second segment. For a formula
                    ' shaped "prefix-list", the fields of the list are returned. Without a hyphen,
                    ' index 1 throws and the Catch returns Nothing.
                    Return Split(Split(CalculationFormula, "-", -1)(1), clPerformanceLog.XML_TEXTFIELD_SEPARATOR)
                End If
                Return Split(CalculationFormula, clPerformanceLog.XML_TEXTFIELD_SEPARATOR)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' For Discretize, adds the parsed number only if it is new and does not sort, so callers
        ''' sort afterwards with SortDiscretizedValueFields. Text that fails Double.TryParse is
        ''' dropped silently. Other types go to the overload with cleanup on.
        ''' </summary>
        Public Sub AddTextField(ByVal val As String)
            If String.IsNullOrEmpty(val) = True Then Return

            If CalculationType = CalculatedPerfVarType.Discretize Then
                Dim dval As Double
                If Double.TryParse(val, dval) AndAlso _DiscretizedValues.Contains(dval) = False Then
                    _DiscretizedValues.Add(dval)
                End If
            Else
                AddTextField(val, True)
            End If
        End Sub

        ''' <summary>
        ''' The overload lets bulk loaders pass bCleanUp False and run CleanupTextFields once at the
        ''' end instead of after every append.
        ''' </summary>
        Public Sub AddTextField(ByVal val As String, ByVal bCleanUp As Boolean)
            If String.IsNullOrEmpty(val) = True Then Return

            If CalculationType = CalculatedPerfVarType.Discretize Then
                Dim dval As Double
                If Double.TryParse(val, dval) Then
                    If _DiscretizedValues.Contains(dval) = False Then
                        _DiscretizedValues.Add(dval)
                    End If
                End If
                ' Sorting after each add keeps the Discretize list ascending without a separate
                ' call.
                _DiscretizedValues.Sort()
                Return
            End If
            ' Values are ignored for variables that are not text values, so adding to a numeric
            ' variable changes nothing.
            If IsTextValue() = False Then Return

            ' The first value becomes the whole formula. Later values are appended after the
            ' separator, and cleanup runs only on appends.
            If String.IsNullOrEmpty(CalculationFormula) = True Then
                CalculationFormula = val
            Else
                CalculationFormula &= clPerformanceLog.XML_TEXTFIELD_SEPARATOR & val
                If bCleanUp Then CleanupTextFields()
            End If
        End Sub

        ''' <summary>
        ''' Deduplicates the stored choices and moves a "mean" entry to the front, rewriting
        ''' CalculationFormula in place.
        ''' </summary>
        Public Sub CleanupTextFields()
            If IsTextValue() = False Then Return
            If String.IsNullOrEmpty(CalculationFormula) = True Then Return
            ' Reached only when IsTextValue is true, which for Discretize means VariableType is
            ' FromList. The early empty-formula check also gates this branch.
            If CalculationType = CalculatedPerfVarType.Discretize Then
                _DiscretizedValues = _DiscretizedValues.Distinct.ToList
                _DiscretizedValues.Sort()
                Return
            End If
            Dim arrAry As New List(Of String)
            arrAry.AddRange(Split(CalculationFormula, clPerformanceLog.XML_TEXTFIELD_SEPARATOR))
            ' Distinct keeps the first occurrence of each repeated value, so "a, b, a" becomes "a,
            ' b".
            arrAry = arrAry.Distinct.ToList

            Dim idxMean As Integer = -1
            For idx As Integer = 0 To arrAry.Count - 1
                ' An entry matches when, after lowercasing and removing the arithmetic-mean tag
                ' and every "(", it equals "mean". For example, plain "Mean" matches.
                If arrAry(idx).ToLower.Replace(clPerformanceLog.XML_TEXTFIELD_ARITH_MEAN_TAG, "").Replace("(", "") = "mean" Then
                    idxMean = idx
                    Exit For
                End If
            Next
            ' Greater than zero because a mean entry already at index 0 needs no move, and -1
            ' means none was found.
            If idxMean > 0 Then
                Dim tmp As String = arrAry(idxMean)
                arrAry.Remove(tmp)
                arrAry.Insert(0, tmp)
            End If
            CalculationFormula = String.Join(clPerformanceLog.XML_TEXTFIELD_SEPARATOR, arrAry)
        End Sub

        ''' <summary>
        ''' Returns a new instance with every field copied. Only the table definition and the
        ''' discretized list are duplicated rather than shared.
        ''' </summary>
        Public Function Copy() As clPerfVariable
            Dim outVar As clPerfVariable = New clPerfVariable
            outVar.Index = Index
            outVar.PositionInLog = PositionInLog
            outVar.Name = Name
            outVar.AlviNor_DB_VariableName = AlviNor_DB_VariableName
            outVar.LabelInLog = LabelInLog
            outVar.CalculationType = CalculationType
            outVar.CalculationFormula = CalculationFormula
            outVar.CalculationOrder = CalculationOrder
            outVar.IsPhaseVariable = IsPhaseVariable
            outVar.HasPhaseMin = HasPhaseMin
            outVar.HasPhaseMax = HasPhaseMax
            outVar.HasPhaseStdDev = HasPhaseStdDev
            outVar.IsBoatDayConfig = IsBoatDayConfig
            outVar.VariableType = VariableType
            outVar.DefaultValue = DefaultValue
            outVar.Units = Units
            outVar.IsMagnetic = IsMagnetic
            outVar.SignDependsOnTack = SignDependsOnTack
            outVar.IsGhost = IsGhost
            outVar.InvertSign = InvertSign
            ' Copies the backing field directly so the setter does not rebuild FormatString.
            ' FormatString is copied just after, so both match the source exactly.
            outVar._Decimals = _Decimals
            outVar.GPSFormat = GPSFormat
            outVar.FormatString = FormatString
            outVar.Comments = Comments
            outVar.DisplayOrder = DisplayOrder
            outVar.AlviNor_DB_VariableName = AlviNor_DB_VariableName
            outVar.bSelected = bSelected
            '-------------------------------------------------------
            outVar.jvars = jvars
            outVar.o_jvars = o_jvars

            ' The table definition is cloned only for FromTable. For any other type the copy's
            ' PerfVarFromTable stays Nothing even if the source has one.
            If CalculationType = CalculatedPerfVarType.FromTable Then
                If IsNothing(PerfVarFromTable) = False Then
                    outVar.PerfVarFromTable = PerfVarFromTable.Clone
                End If
            End If

            ' Values go into the copy's own new list, so later adds or sorts on either object do
            ' not affect the other.
            If _DiscretizedValues.Count > 0 Then
                outVar._DiscretizedValues.AddRange(_DiscretizedValues)
            End If
            Return outVar
        End Function

        Function ToXElement() As XElement
            ' For manual-entry lists, this normalizes CalculationFormula on the object itself
            ' before writing, so calling ToXElement changes state. The steps match those in
            ' FromXElement.
            If CalculationType = CalculatedPerfVarType.ManualEntry Then
                If VariableType = PerfVarTypeEnum.FromList Then
                    Dim fields() As String = TextFields()
                    If IsNothing(fields) Then
                        fields = {"INVALID Calculation Formula"}
                    End If
                    For i As Integer = 0 To UBound(fields)
                        fields(i) = modUtilities.RemoveIllegalCharacters(fields(i), "")
                    Next
                    fields = modUtilities.StringArray_RemoveDuplicates(fields)
                    fields = modUtilities.StringArray_RemoveEmptyString(fields)
                    ' A placeholder entry stands in when sanitizing leaves nothing, so fields(0)
                    ' below always exists.
                    If fields.Length = 0 Then fields = {"INVALID Calculation Formula"}
                    CalculationFormula = fields(0)
                    If fields.Length > 1 Then
                        For i As Integer = 1 To UBound(fields)
                            CalculationFormula &= clPerformanceLog.XML_TEXTFIELD_SEPARATOR & fields(i)
                        Next
                    End If
                End If
            End If

            Dim xElem As New XElement("PerfVariable")
            ' The trimmed name is stored back into the field, not only written to XML.
            Name = Trim(Name)
            Dim attr As XAttribute = New XAttribute("Name", Name)
            xElem.Add(attr)
            If CalculationType = CalculatedPerfVarType.ReadInLog Then
                attr = New XAttribute("Label_in_Log", LabelInLog)
                xElem.Add(attr)
            End If
            attr = New XAttribute("VarType", VariableType.ToString)
            xElem.Add(attr)

            ' Units and the three flags are written only for non-text types. Flags are written
            ' only when true, and FromXElement treats a missing flag as False.
            If VariableType <> PerfVarTypeEnum.Text And VariableType <> PerfVarTypeEnum.FromList Then
                attr = New XAttribute("Units", modUtilities.CharCodesToHTML(Units))
                xElem.Add(attr)
                If SignDependsOnTack = True Then
                    attr = New XAttribute("Sign_Depends_on_Tack", True)
                    xElem.Add(attr)
                End If

                If IsGhost = True Then
                    attr = New XAttribute("Ghost", True)
                    xElem.Add(attr)
                End If

                If InvertSign = True Then
                    attr = New XAttribute("Invert_Sign", InvertSign)
                    xElem.Add(attr)
                End If
            End If
            ' A default value is only meaningful for manual entry, so only ManualEntry writes it.
            If CalculationType = CalculatedPerfVarType.ManualEntry Then
                attr = New XAttribute("Default", DefaultValue)
                xElem.Add(attr)
            End If


            ' The three GPS names, compared case-insensitively, write GPSFormat instead of
            ' Decimals. FromXElement uses the same test to read it back.
            If Name.ToUpper = "TG1LAT" Or Name.ToUpper = "TG1LON" Or Name.ToUpper = "TG1GPS" Then
                attr = New XAttribute("GPSFormat", GPSFormat)
                xElem.Add(attr)
            Else
                If VariableType <> PerfVarTypeEnum.Text And VariableType <> PerfVarTypeEnum.FromList Then
                    attr = New XAttribute("Decimals", Decimals)
                    xElem.Add(attr)
                End If
            End If
            If IsMagnetic = True Then
                attr = New XAttribute("IsMagnetic", True)
                xElem.Add(attr)
            End If

            attr = New XAttribute("CalculationType", CalculationType.ToString)
            xElem.Add(attr)
            ' ReadInLog variables omit the formula. A null formula is written as an empty string.
            If CalculationType <> CalculatedPerfVarType.ReadInLog Then
                Dim sFormula As String = ""
                If String.IsNullOrEmpty(CalculationFormula) = False Then sFormula = CalculationFormula
                attr = New XAttribute("CalculationFormula", modUtilities.CharCodesToHTML(sFormula))
                xElem.Add(attr)
            End If

            ' Order is written only for calculated types, matching IsCalculated.
            If CalculationType <> CalculatedPerfVarType.ReadInLog And
                CalculationType <> CalculatedPerfVarType.ManualEntry Then
                attr = New XAttribute("CalculationOrder", CalculationOrder)
                xElem.Add(attr)
            End If


            '----------------------------------------------------------------------
            attr = New XAttribute("Comments", modUtilities.CharCodesToHTML(Comments))
            xElem.Add(attr)
            Return xElem
        End Function

        ''' <summary>
        ''' Fills this instance from one element and returns True only when err stays empty. The
        ''' Name attribute must exist, or reading it throws. Index, PositionInLog and other
        ''' unserialized fields are left as they were.
        ''' </summary>
        Function FromXElement(ByVal xEl As XElement, ByRef err As String) As Boolean
            err = ""

            Name = xEl.Attribute("Name").Value
            Name = Trim(Name)

            If xEl.Attributes("Label_in_Log").Any Then
                LabelInLog = xEl.Attribute("Label_in_Log").Value
            Else
                LabelInLog = ""
            End If
            ' The type is matched case-insensitively against the enum names. An unknown name
            ' leaves Other, and a missing VarType attribute throws inside the loop and is caught,
            ' also giving Other.
            VariableType = PerfVarTypeEnum.Other
            Try
                For Each val As PerfVarTypeEnum In [Enum].GetValues(GetType(PerfVarTypeEnum))
                    If val.ToString.ToLower = xEl.Attribute("VarType").Value.ToString.ToLower Then
                        VariableType = val
                        Exit For
                    End If
                Next
            Catch ex As Exception
                VariableType = PerfVarTypeEnum.Other
            End Try
            If xEl.Attributes("Units").Any Then
                Units = modUtilities.HTMLToCharCodes(xEl.Attribute("Units").Value)
            Else
                Units = ""
            End If
            ' A present IsMagnetic value that CBool cannot convert is swallowed rather than
            ' failing the load.
            If xEl.Attributes("IsMagnetic").Any Then
                Try
                    If CBool(xEl.Attribute("IsMagnetic").Value) = True Then
                        IsMagnetic = True
                    End If
                Catch ex As Exception
                End Try
            Else
                IsMagnetic = False
            End If
            ' Matched case-insensitively. When the attribute is missing, ReadInLog is used and an
            ' empty LabelInLog falls back to Name.
            If xEl.Attributes("CalculationType").Any Then
                Try
                    For Each val As CalculatedPerfVarType In [Enum].GetValues(GetType(CalculatedPerfVarType))
                        If val.ToString.ToLower = xEl.Attribute("CalculationType").Value.ToString.ToLower Then
                            CalculationType = val
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    CalculationType = CalculatedPerfVarType.ReadInLog
                    If LabelInLog = "" Then LabelInLog = Name
                End Try
            Else
                CalculationType = CalculatedPerfVarType.ReadInLog
                If LabelInLog = "" Then LabelInLog = Name
            End If

            If xEl.Attributes("CalculationFormula").Any Then
                CalculationFormula = modUtilities.HTMLToCharCodes(xEl.Attribute("CalculationFormula").Value)
                ' For Formula variables, the XML formula tag is swapped for the tag
                ' clFormulaPerfVar.FORMULA_VALUE_TAG used in memory.
                If CalculationType = CalculatedPerfVarType.Formula Then
                    If CalculationFormula.Contains(clPerformanceLog.XML_FORMULA_TAG) Then
                        CalculationFormula = CalculationFormula.Replace(clPerformanceLog.XML_FORMULA_TAG, clFormulaPerfVar.FORMULA_VALUE_TAG)
                    End If
                End If
            Else
                CalculationFormula = ""
            End If

            Try
                If xEl.Attributes("CalculationOrder").Any Then
                    CalculationOrder = CInt(xEl.Attribute("CalculationOrder").Value)
                Else
                    CalculationOrder = 0
                End If
            Catch ex As Exception
                CalculationOrder = 0
            End Try

            ' For example, a Formula variable with no order, or order 0, gets order 1. ReadInLog
            ' and ManualEntry keep 0.
            If IsCalculated = True Then CalculationOrder = Math.Max(1, CalculationOrder)

            Try
                SignDependsOnTack = False
                If xEl.Attributes("Sign_Depends_on_Tack").Any Then
                    SignDependsOnTack = CBool(xEl.Attribute("Sign_Depends_on_Tack").Value)
                End If
            Catch ex As Exception
            End Try

            Try
                IsGhost = False
                If xEl.Attributes("Ghost").Any Then
                    IsGhost = CBool(xEl.Attribute("Ghost").Value)
                End If
            Catch ex As Exception
            End Try

            Try
                If xEl.Attributes("Invert_Sign").Any Then
                    InvertSign = CBool(xEl.Attribute("Invert_Sign").Value)
                Else
                    InvertSign = False
                End If
            Catch ex As Exception
                InvertSign = False
            End Try

            If xEl.Attributes("Comments").Any Then
                Comments = modUtilities.HTMLToCharCodes(xEl.Attribute("Comments").Value)
            Else
                Comments = ""
            End If

            '-----------------------------------------------------------
            If xEl.Attributes("Decimals").Any Then
                ' Precedence is the Decimals attribute, then the older FormatString attribute,
                ' then a default by type. Each assignment goes through the setter, so "0.000"
                ' gives 3 and FormatString "0.000". Any unlisted FormatString gives 0.
                Decimals = CInt(xEl.Attribute("Decimals").Value)
            ElseIf xEl.Attributes("FormatString").Any Then
                Dim sString As String = xEl.Attribute("FormatString").Value
                Select Case sString
                    Case "0" : Decimals = 0
                    Case "0.0" : Decimals = 1
                    Case "0.00" : Decimals = 2
                    Case "0.000" : Decimals = 3
                    Case "0.0000" : Decimals = 4
                    Case Else : Decimals = 0
                End Select
            Else
                ' The type defaults are 1 decimal for both angle types, 2 for Scalar and 0 for
                ' everything else.
                Select Case VariableType
                    Case Is = PerfVarTypeEnum.Angle180 : Decimals = 1
                    Case Is = PerfVarTypeEnum.Angle360 : Decimals = 1
                    Case Is = PerfVarTypeEnum.Scalar : Decimals = 2
                    Case Else : Decimals = 0
                End Select
            End If
            ' GPSFormat is read from GPSFormat, then from FormatString, then
            ' clPerformanceLog.GPS_DEFAULT_FORMAT_STRING. It is set only for the three GPS names.
            If Name.ToUpper = "TG1LAT" Or Name.ToUpper = "TG1LON" Or Name.ToUpper = "TG1GPS" Then
                If xEl.Attributes("GPSFormat").Any Then
                    GPSFormat = xEl.Attribute("GPSFormat").Value
                ElseIf xEl.Attributes("FormatString").Any Then
                    GPSFormat = xEl.Attribute("FormatString").Value
                Else
                    GPSFormat = clPerformanceLog.GPS_DEFAULT_FORMAT_STRING
                End If
            End If

            If CalculationType = CalculatedPerfVarType.ManualEntry Then
                If VariableType = PerfVarTypeEnum.Text Then
                    ' A manual Text variable must list at least two values, or loading fails.
                    ' Otherwise it becomes FromList, so later code sees only list types.
                    Dim sFields() As String = TextFields()
                    If IsNothing(sFields) OrElse sFields.Length < 2 Then
                        err = err & IIf(err = "", "", vbCrLf) & "No valid list of possible values entered for textfield " & VariableType.ToString & " variable " & Name & ";"
                        Return False
                    End If
                    VariableType = PerfVarTypeEnum.FromList
                ElseIf VariableType = PerfVarTypeEnum.Scalar Or VariableType = PerfVarTypeEnum.DiscreteInt Then
                    'handle case where scalar has default value of "average"
                    Dim tmpFields() As String = Split(CalculationFormula, clPerformanceLog.XML_TEXTFIELD_SEPARATOR)
                    ' With two or more fields, any non-numeric one turns the variable into a list.
                    ' For example, fields "3" and "average" give FromList. When every field is
                    ' numeric, the formula is cleared and the type kept.
                    If Not IsNothing(tmpFields) AndAlso tmpFields.Length >= 2 Then
                        For it As Integer = 0 To UBound(tmpFields)
                            If Not Information.IsNumeric(tmpFields(it)) Then
                                VariableType = PerfVarTypeEnum.FromList
                                GoTo ContinueTmpFields
                            End If
                        Next
                        CalculationFormula = ""
ContinueTmpFields:
                    End If
                End If
                ' After that conversion only Angle180, Angle360, Scalar and FromList pass, so a
                ' DiscreteInt still present here fails with an error.
                If VariableType <> PerfVarTypeEnum.Angle180 And
                    VariableType <> PerfVarTypeEnum.Angle360 And
                    VariableType <> PerfVarTypeEnum.Scalar And
                    VariableType <> PerfVarTypeEnum.FromList Then

                    err = err & IIf(err = "", "", vbCrLf) & "No valid list of possible values entered for textfield " & VariableType.ToString & " variable " & Name & ";"
                    Return False
                End If

                ' Choices are sanitized as in ToXElement. The default must equal one of the
                ' cleaned entries, otherwise the first entry is used.
                If VariableType = PerfVarTypeEnum.FromList Then
                    Dim sFields() As String = TextFields()
                    If IsNothing(sFields) Then
                        sFields = {"INVALID Calculation Formula"}
                    End If
                    For i As Integer = 0 To UBound(sFields)
                        sFields(i) = modUtilities.RemoveIllegalCharacters(sFields(i), "")
                    Next
                    sFields = modUtilities.StringArray_RemoveDuplicates(sFields)
                    sFields = modUtilities.StringArray_RemoveEmptyString(sFields)
                    If sFields.Length = 0 Then sFields = {"INVALID Calculation Formula"}
                    CalculationFormula = sFields(0)
                    If sFields.Length > 1 Then
                        For i As Integer = 1 To UBound(sFields)
                            CalculationFormula &= clPerformanceLog.XML_TEXTFIELD_SEPARATOR & sFields(i)
                        Next
                    End If

                    If xEl.Attributes("Default").Any Then
                        Dim sCheckdefault As String = xEl.Attributes("Default").First.Value
                        If sFields.Contains(sCheckdefault) = True Then
                            DefaultValue = sCheckdefault
                        Else
                            DefaultValue = sFields(0)
                        End If
                    Else
                        DefaultValue = sFields(0)
                    End If
                Else
                    ' A numeric default passes through CDbl and is stored back as a String. A
                    ' missing or non-numeric default stores 0, which becomes "0".
                    If xEl.Attributes("Default").Any = True Then
                        If Information.IsNumeric(xEl.Attributes("Default").First.Value) = True Then
                            DefaultValue = CDbl(xEl.Attributes("Default").First.Value)
                        Else
                            DefaultValue = 0
                        End If
                    Else
                        DefaultValue = 0
                    End If
                End If
            End If

            ' Discretize always gets order 500, overriding any order from the XML. A failure
            ' message from clPerfVarDiscretize.FromPerfVar replaces err.
            If CalculationType = CalculatedPerfVarType.Discretize Then
                CalculationOrder = 500
                Dim disCalc As New clPerfVarDiscretize
                Dim msgErr As String = ""
                If disCalc.FromPerfVar(Me, msgErr) = False Then
                    err = msgErr
                End If
            End If

            ' Success is defined only by err staying empty, so every failure path above must set a
            ' message.
            Return err = ""
        End Function

    End Class

End Namespace
