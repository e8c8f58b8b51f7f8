' Holds a boolean formula over named numeric variables, normalises it when assigned, and evaluates
' it against the current variable values. The Formula setter uppercases the text and rewrites
' operator spellings through StringTable strings. It then splits the text on operator and
' parenthesis tokens to collect the variable names into Variables_ and dcValues, and clears the
' validation flag. Evaluate runs CheckFormula once per assignment and pastes each variable's value
' into the text. It then repeatedly reduces the innermost parenthesised group to a true or false
' token until a flat chain remains. Values must be set through the default property after Formula
' is assigned, because the setter of Value ignores names the formula did not introduce.
Imports Analysis
Namespace Global.LogCleaner
Public Class clBoolFunctionParser

    ''' <summary>
    ''' Keyed by uppercased variable names found by the Formula setter, each starting at 0. Neither
    ''' this dictionary nor Variables_ is reset when Formula is assigned again, so names accumulate
    ''' across assignments.
    ''' </summary>
    Private dcValues As New Dictionary(Of String, Double)
    ''' <summary>
    ''' Stays Nothing while no variable token has been found, which is why every consumer tests
    ''' IsNothing before looping over it.
    ''' </summary>
    Private Variables_() As String
    Private Formula_ As String
    ''' <summary>
    ''' Cache flag so that Evaluate runs the recursive CheckFormula only on the first call after
    ''' each Formula assignment.
    ''' </summary>
    Private bFormulaValid As Boolean = False

#Region "public properties"
    Public Property Formula() As String
        Get
            ' Maps several internal operator tokens back to the spellings that the setter replaced
            ' at the matching steps. Reading Formula therefore returns a converted text, not
            ' Formula_ itself.
            Dim s As String = Formula_.Replace(StringTable.jq(32625), StringTable.jq(32628)).Replace(StringTable.jq(32637), StringTable.jq(32640)).Replace(StringTable.jq(32651), StringTable.jq(32654)) _
                .Replace(StringTable.jq(21064), StringTable.jq(32663)).Replace(StringTable.jq(32674), StringTable.jq(3711)).Replace(StringTable.jq(32677), StringTable.jq(3716))

            Return s
        End Get

        Set(ByVal value As String)

            ' Uppercasing lets the variable names match the keys of dcValues, since the Value
            ' property uppercases its argument the same way.
            Formula_ = value.ToUpper 'Формула всегда в верхних регистрах
            'На случай если вставили из Википедии
            Formula_ = Formula_.Replace(StringTable.jq(32680), StringTable.jq(32689))
            Formula_ = Formula_.Replace(StringTable.jq(32694), StringTable.jq(32703))
            Formula_ = Formula_.Replace(StringTable.jq(32708), StringTable.jq(32717))
            Formula_ = Formula_.Replace(StringTable.jq(32628), StringTable.jq(32625))
            Formula_ = Formula_.Replace(StringTable.jq(32724), StringTable.jq(32735))
            Formula_ = Formula_.Replace(StringTable.jq(32740), StringTable.jq(32751))
            Formula_ = Formula_.Replace(StringTable.jq(32756), StringTable.jq(32767))
            Formula_ = Formula_.Replace(StringTable.jq(32640), StringTable.jq(32637))
            Formula_ = Formula_.Replace(StringTable.jq(32654), StringTable.jq(32651))
            Formula_ = Formula_.Replace(StringTable.jq(32663), StringTable.jq(21064))
            Formula_ = Formula_.Replace(StringTable.jq(3711), StringTable.jq(32674))
            Formula_ = Formula_.Replace(StringTable.jq(3716), StringTable.jq(32677))
            ' Three strings are first mapped to the separator token and then, together with any
            ' separator already present, deleted on the next line.
            Formula_ = Formula_.Replace(StringTable.jq(4377), StringTable.jq(1187))
            Formula_ = Formula_.Replace(StringTable.jq(4380), StringTable.jq(1187))
            Formula_ = Formula_.Replace(StringTable.jq(4383), StringTable.jq(1187))
            ' After this removal Formula_ contains no separator token, so the separator inserted
            ' on the next line can only come from an operator or parenthesis and cannot be
            ' confused with formula text.
            Formula_ = Formula_.Replace(StringTable.jq(1187), "")

            ' Every operator and parenthesis token becomes the separator before splitting, so what
            ' remains in sTokens is the operands: variable names, numbers and literal words.
            Dim sTokens() As String = Split(Formula_.Replace(StringTable.jq(3702), StringTable.jq(1187)).Replace(StringTable.jq(3705), StringTable.jq(1187)).Replace(StringTable.jq(3708), StringTable.jq(1187)).Replace(StringTable.jq(1754), StringTable.jq(1187)).Replace(StringTable.jq(32774), StringTable.jq(1187)).Replace(StringTable.jq(32625), StringTable.jq(1187)).Replace(StringTable.jq(32637), StringTable.jq(1187)).Replace(StringTable.jq(32651), StringTable.jq(1187)).Replace(StringTable.jq(21064), StringTable.jq(1187)).Replace(StringTable.jq(32677), StringTable.jq(1187)).Replace(StringTable.jq(32674), StringTable.jq(1187)).Replace(StringTable.jq(1754), StringTable.jq(1187)).Replace(StringTable.jq(32774), StringTable.jq(1187)), StringTable.jq(1187))
            For i As Integer = 0 To UBound(sTokens)
                ' Adjacent operators or parentheses produce empty pieces between separators; these
                ' carry no operand.
                If sTokens(i) = "" Or sTokens(i) = StringTable.jq(1187) Then Continue For
                ' Two literal words are skipped by a lowercase comparison, so they are never
                ' registered as variables.
                If sTokens(i).ToLower = StringTable.jq(32777) Or sTokens(i).ToLower = StringTable.jq(32786) Then Continue For
                If Not IsNumeric(sTokens(i)) Then
                    ' A name that appears several times is registered once, because the dictionary
                    ' already holds it.
                    If dcValues.ContainsKey(sTokens(i)) Then Continue For
                    If IsNothing(Variables_) Then
                        ' The array grows by exactly one slot per new name; the new name is
                        ' written into the last index.
                        ReDim Variables_(0)
                    Else
                        ReDim Preserve Me.Variables_(Me.Variables_.Length)
                    End If
                    Variables_(UBound(Variables_)) = sTokens(i)
                    dcValues.Add(sTokens(i), 0)
                End If
            Next
            ' Longest names come first so the textual substitution in Evaluate replaces, for
            ' example, X10 before X1. Replacing X1 first would turn X10 into the value of X1
            ' followed by a 0.
            Variables_ = ReorderByLength(Variables_)
            'Формула поменялась невалидна
            bFormulaValid = False
        End Set
    End Property
    ''' <summary>
    ''' The getter returns 0 for any name the formula does not contain. The setter silently ignores
    ''' such names instead of adding them.
    ''' </summary>
    Default Public Property Value(ByVal varName As String) As Double
        Get
            Dim i As Double
            varName = varName.ToUpper
            If Not dcValues.ContainsKey(varName) Then
                i = 0
            Else
                i = dcValues.Item(varName)
            End If

            Return i
        End Get

        Set(ByVal val As Double)
            varName = varName.ToUpper
            If dcValues.ContainsKey(varName) Then dcValues.Item(varName) = val
        End Set
    End Property

    ''' <summary>
    ''' Returns the internal array itself, in longest-first order, or Nothing when the formula has
    ''' no variables.
    ''' </summary>
    Public ReadOnly Property Variables() As String()
        Get
            Return Me.Variables_
        End Get
    End Property
    ''' <summary>
    ''' Returns the variable names sorted alphabetically, restoring the caller's spelling where a
    ''' name matches ignoring case. For example, origVariableNames {"Temp"} turns the stored "TEMP"
    ''' into "Temp".
    ''' </summary>
    Public Function GetVariables(ByVal origVariableNames() As String) As String()
        Dim orderVariables() As String = ReorderAlphabetically(Variables_)
        ' With no caller names, or no variables at all, the sorted uppercase list (possibly
        ' Nothing) is returned unchanged.
        if IsNothing(origVariableNames) OrElse IsNothing(orderVariables) then
            Return orderVariables
        End If

        ' An uppercase copy is kept index-parallel to origVariableNames, so an IndexOf in the copy
        ' locates the original spelling.
        Dim oricVariables(0 To UBound(origVariableNames)) As String
        For i As Integer = 0 to ubound(origVariableNames)
            oricVariables(i) = origVariableNames(i).ToUpper
        Next

        Dim newVariables(0 To UBound(orderVariables)) As String
        For i As Integer = 0 to ubound(orderVariables)
            If oricVariables.Contains(orderVariables(i)) Then
                newVariables(i) = origVariableNames(Array.IndexOf(oricVariables, orderVariables(i)))
            else
                newVariables(i) = orderVariables(i)
            End If
        Next
        Return newVariables
    End Function
#End Region

#Region "public methods"

    'Проверяет входят ли все переменные формулы в их количестве
    Public Function CheckVariablesExist(ByVal AllVariableNames() As String, ByRef UndeclaredVariables() As String) As Boolean
        ' A formula without variables needs no declarations. A missing name list fails whenever
        ' variables exist.
        If IsNothing(Variables_) Then Return True
        If IsNothing(AllVariableNames) Then Return False

        ' Sized for the worst case, where every variable is undeclared; it is trimmed to the real
        ' count further down.
        ReDim UndeclaredVariables(UBound(Variables_))
        Dim iCntUndecl As Integer = -1
        For i As Integer = 0 To UBound(Variables_)
            ' Matching ignores case under the current culture, so a declared "temp" satisfies the
            ' stored "TEMP".
            If Not AllVariableNames.Contains(Variables_(i), StringComparer.CurrentCultureIgnoreCase) Then
                iCntUndecl += 1
                UndeclaredVariables(iCntUndecl) = Variables_(i)
            End If
        Next
        If iCntUndecl >= 0 Then
            ReDim Preserve UndeclaredVariables(iCntUndecl)
            Return False
        End If
        ' On success the out array is set to Nothing, so callers must not index it after a True
        ' result.
        UndeclaredVariables = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Returns the formula's truth value. Any failure, whether from validation or evaluation, ends
    ''' in the Catch with err set and False returned. A caller can therefore tell a false formula
    ''' from an error only by err being non-empty.
    ''' </summary>
    Public Function Evaluate(ByRef err As String) As Boolean
        Try
            If Formula_ = "" Then
                Return True
            End If

            ' Validation runs only while the flag is down. The setter lowers it, so each new
            ' formula is checked once.
            If Not bFormulaValid Then
                err = CheckFormula(Formula_)
                bFormulaValid = (err = "")
                If Not bFormulaValid Then Throw New Exception(err)
            End If

            Dim fml As String = RemoveOutsideParenthesis(Formula_)

            If Not IsNothing(Variables_) Then
                For i As Integer = 0 To UBound(Variables_)
                    ' Values are pasted in as text via CStr. Formatting follows the current
                    ' culture, as does the IsNumeric and CDbl parsing that later reads these
                    ' numbers back.
                    fml = fml.Replace(Variables_(i), CStr(Value(Variables_(i))))
                Next i
            End If

            Return Evaluate(fml, err)
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    Public Function CheckFormula() As String
        Return CheckFormula(Formula_)
    End Function
    ''' <summary>
    ''' Validates structure only. Variables are replaced by 1, then the text is checked in stages:
    ''' parenthesis balance, plain comparisons, plain boolean chains, and finally recursion on the
    ''' innermost group.
    ''' </summary>
    Private Function CheckFormula(ByVal inputFormula As String) As String
        Dim sErr As String = ""
        If IsNothing(inputFormula) OrElse inputFormula = "" Then Return ""
        Dim fml As String = RemoveOutsideParenthesis(inputFormula)

        'Проверяем парность скобок
        If Not IsNothing(Variables_) Then
            For i As Integer = 0 To UBound(Variables_)
                ' Replace receives the Integer 1, which is converted to the string "1", so every
                ' variable becomes a valid numeric operand.
                fml = fml.Replace(Variables_(i), 1)
            Next i
        End If
        ' Unequal counts of the opening and closing tokens fail at once. Matching counts alone do
        ' not prove correct nesting; later stages catch misordering.
        If CountCharInString(fml, StringTable.jq(1754)) <> CountCharInString(fml, StringTable.jq(32774)) Then Return StringTable.jq(32797)

        '--цепочки без скобок------------------------------------------
        '1) только цепочка из переменных, или цифр или true или false или простых уравнений 3<7
        '2) простые команды
        If fml.Contains(StringTable.jq(32908)) Then Return StringTable.jq(32913)

        ' A lone true or false token is a complete formula.
        If fml = StringTable.jq(32651) Or fml.ToUpper = StringTable.jq(21064) Then Return ""

        '-- допустимы только числа в структуре и переменных NUM<50 NUM<NUM NUM=3 NUM<>19 и т.д.\
        'если нет true false or and not
        If ContainsCharactersOnly(fml, StringTable.jq(33002)) Then
            ' Text built only from the characters of one table string must form a single
            ' two-operand comparison.
            If CheckSimpleEquation(fml) Then Return ""
            Return StringTable.jq(33037)
        End If

        If Not fml.Contains(StringTable.jq(1754)) Then
            ' Without parentheses, text mixing characters of these two sets is rejected with its
            ' own message.
            If ContainsCharacters(fml, StringTable.jq(33086)) And ContainsCharacters(fml, StringTable.jq(33002)) Then
                Return StringTable.jq(33095)
            End If
        End If
        'Если цепочка состоит только из простых уравнений- пора заканчивать проверку
        If ContainsCharactersOnly(fml, StringTable.jq(33154)) Then
            ' A chain made only of value and connective characters is checked for strict
            ' alternation.
            If CheckSimpleBooleanEquation(fml) Then Return ""
            Return StringTable.jq(33037)
        End If

        '--цепочки с одной парой скобок------------------------------------------
        Dim iBracketOpen As Integer = -1
        ' The scan stops at the first closing token; the last opening token seen before it starts
        ' the innermost group. For example, a closing token at position 6 preceded by the last
        ' opening token at 4 gives sBrackets as characters 4 to 6.
        Dim sBrackets As String = ""
        For i As Integer = 1 To fml.Length
            If Mid(fml, i, 1) = StringTable.jq(1754) Then
                iBracketOpen = i
            End If
            If Mid(fml, i, 1) = StringTable.jq(32774) Then
                sBrackets = Mid(fml, iBracketOpen, i - iBracketOpen + 1)
                Exit For
            End If
        Next
        ' The group is checked on its own, and RemoveOutsideParenthesis strips its wrapping in
        ' that call.
        sErr = CheckFormula(sBrackets)
        If sErr <> "" Then Return sErr

        ' The checked group is replaced by the true token, so each pass removes one group and the
        ' remaining text is checked with one level fewer.
        Dim fmlNoBrackets As String = fml.Replace(sBrackets, StringTable.jq(32651))
        sErr = CheckFormula(fmlNoBrackets)
        Return sErr

    End Function
    ''' <summary>
    ''' Operators are tried in a fixed order, and the first one present decides. The text must split
    ''' into exactly two numeric parts, so "3", operator, "7" passes, while a second operator gives
    ''' three parts and fails. If no operator is present, the function ends without a Return and so
    ''' yields False.
    ''' </summary>
    Private Function CheckSimpleEquation(ByVal fml As String) As Boolean
        If fml = "" Then Return True
        'Ключевое условие именно формата NUM<NUM, т.е. наличие двух чисел разделенных оператором
        Dim ss() As String
        If fml.Contains(StringTable.jq(3708)) Then
            ss = Split(fml, StringTable.jq(3708))
            If ss.Length <> 2 Then Return False
            If Not IsNumeric(ss(0)) Then Return False
            If Not IsNumeric(ss(1)) Then Return False
            Return True
        End If
        If fml.Contains(StringTable.jq(3702)) Then
            ss = Split(fml, StringTable.jq(3702))
            If ss.Length <> 2 Then Return False
            If Not IsNumeric(ss(0)) Then Return False
            If Not IsNumeric(ss(1)) Then Return False
            Return True
        End If
        If fml.Contains(StringTable.jq(3705)) Then
            ss = Split(fml, StringTable.jq(3705))
            If ss.Length <> 2 Then Return False
            If Not IsNumeric(ss(0)) Then Return False
            If Not IsNumeric(ss(1)) Then Return False
            Return True
        End If
        If fml.Contains(StringTable.jq(32674)) Then
            ss = Split(fml, StringTable.jq(32674))
            If ss.Length <> 2 Then Return False
            If Not IsNumeric(ss(0)) Then Return False
            If Not IsNumeric(ss(1)) Then Return False
            Return True
        End If
        If fml.Contains(StringTable.jq(32677)) Then
            ss = Split(fml, StringTable.jq(32677))
            If ss.Length = 2 Then
                If IsNumeric(ss(0)) Then
                    If IsNumeric(ss(1)) Then
                        Return True
                    End If
                End If
            End If
            Return False
        End If
    End Function
    ''' <summary>
    ''' After parentheses are removed, the chain must alternate value and connective: odd positions
    ''' hold the true or false token, even positions the two connective tokens. The length must
    ''' therefore be odd, e.g. 5 for value, connective, value, connective, value.
    ''' </summary>
    Private Function CheckSimpleBooleanEquation(ByVal fml As String) As Boolean
        If fml = "" Then Return True

        fml = fml.Replace(StringTable.jq(1754), "")
        fml = fml.Replace(StringTable.jq(32774), "")

        'проверяем соответствие длины цепочки
        If fml.Length Mod 2 <> 1 Then Return False

        'проверяем допустимые символы
        For i As Integer = 1 To fml.Length
            If (i Mod 2 = 1) Then
                If Mid(fml, i, 1) <> StringTable.jq(32651) And Mid(fml, i, 1) <> StringTable.jq(21064) Then Return False
            Else
                If Mid(fml, i, 1) <> StringTable.jq(32625) And Mid(fml, i, 1) <> StringTable.jq(32637) Then Return False
            End If
        Next

        Return True
    End Function
#End Region

#Region "private methods"

    'Считаем кол-во символов в строке
    Private Function CountCharInString(ByVal text As String, ByVal c As String) As Integer
        ' Counts single-character matches; a Nothing or empty text yields 0.
        If IsNothing(text) Then Return 0
        If text = "" Then Return 0
        Dim cnt As Integer = 0
        For i As Integer = 1 To text.Length
            If Mid(text, i, 1) = c Then cnt += 1
        Next
        Return cnt
    End Function

    ''' <summary>
    ''' Counts occurrences with IndexOf, restarting one past the previous hit, so overlaps are
    ''' counted. For "AAA" and "AA" the hits are at 0 and 1, then -1, giving 2.
    ''' </summary>
    Public Function CountWordInString(ByVal text As String, ByVal word As String) As Integer
        Dim iAt As Integer = 0
        Dim iCount As Integer = -1
        Dim iPos As Integer = -1
        While iAt <> -1
            iAt = text.IndexOf(word, iPos + 1)
            iCount += 1
            iPos = iAt
        End While
        Return iCount
    End Function

    ''' <summary>
    ''' Bubble sort by descending length. The strict comparison keeps equal-length names in their
    ''' original order.
    ''' </summary>
    Private Function ReorderByLength(ByVal strArr() As String) As String()
        'на случай если у нас две переменные одной серии 1 не должна попасть в 10 например
        'Сортировка по убыванию длины. Методом пузырька

        If IsNothing(strArr) Then Return Nothing
        If strArr.Length = 1 Then Return strArr

        Dim dummy As String
        Dim strArr1(0 To UBound(strArr)) As String
        ' This assigns the reference, so the caller's array is sorted in place and that same array
        ' is returned.
        strArr1 = strArr
        For j As Integer = LBound(strArr1) To UBound(strArr1)
            For i As Integer = LBound(strArr1) To UBound(strArr1) - 1
                If strArr1(i).Length < strArr1(i + 1).Length Then
                    dummy = strArr1(i)
                    strArr1(i) = strArr1(i + 1)
                    strArr1(i + 1) = dummy
                End If
            Next i
        Next j

        Return strArr1
    End Function


    'Первая в алфаит по порядку
    Private Function ReorderAlphabetically(ByVal strArr() As String) As String()
        If IsNothing(strArr) Then Return Nothing
        If strArr.Length = 1 Then Return strArr

        Dim dummy As String
        Dim strArr1(0 To UBound(strArr)) As String
        Array.Copy(strArr, strArr1, strArr.Length)
        For j As Integer = LBound(strArr1) To UBound(strArr1)
            For i As Integer = LBound(strArr1) To UBound(strArr1) - 1
                If strArr1(i).ToUpper > strArr1(i + 1).ToUpper Then
                    dummy = strArr1(i)
                    strArr1(i) = strArr1(i + 1)
                    strArr1(i + 1) = dummy
                End If
            Next i
        Next j

        Return strArr1
    End Function

    ''' <summary>
    ''' Uses the same operator order as CheckSimpleEquation, mapping the operators in turn to =,
    ''' &gt;, &lt;, &gt;= and &lt;= on the CDbl values of the two parts.
    ''' </summary>
    Private Function EvaluateSimpleEquation(ByVal fml As String, ByRef err As String) As Boolean
        '--цепочки без скобок------------------------------------------
        'Без скобок могут быть лишь следующие элементы: NUM>NUM, NUM<NUM, NUM=>NUM,NUM<=NUM, (NUM=NUM), NUM=NUM>NUM

        err = ""
        Try
            If fml = "" Then Return True

            'Ключевое условие именно формата NUM<NUM, т.е. наличие двух чисел разделенных оператором
            Dim ss() As String
            If fml.Contains(StringTable.jq(3708)) Then
                ss = Split(fml, StringTable.jq(3708))
                If ss.Length <> 2 Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(0)) Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(1)) Then GoTo BooleanOperatorsOnly
                If Double.IsNaN(0) Then Return False
                If Double.IsNaN(1) Then Return False
                Return CDbl(ss(0)) = CDbl(ss(1))
            End If
            If fml.Contains(StringTable.jq(3702)) Then
                ss = Split(fml, StringTable.jq(3702))
                If ss.Length <> 2 Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(0)) Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(1)) Then GoTo BooleanOperatorsOnly
                If Double.IsNaN(0) Then Return False
                If Double.IsNaN(1) Then Return False
                Return CDbl(ss(0)) > CDbl(ss(1))
            End If
            If fml.Contains(StringTable.jq(3705)) Then
                ss = Split(fml, StringTable.jq(3705))
                If ss.Length <> 2 Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(0)) Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(1)) Then GoTo BooleanOperatorsOnly
                If Double.IsNaN(0) Then Return False
                If Double.IsNaN(1) Then Return False
                Return CDbl(ss(0)) < CDbl(ss(1))
            End If
            If fml.Contains(StringTable.jq(32674)) Then
                ss = Split(fml, StringTable.jq(32674))
                If ss.Length <> 2 Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(0)) Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(1)) Then GoTo BooleanOperatorsOnly
                If Double.IsNaN(0) Then Return False
                If Double.IsNaN(1) Then Return False
                Return CDbl(ss(0)) >= CDbl(ss(1))
            End If
            If fml.Contains(StringTable.jq(32677)) Then
                ss = Split(fml, StringTable.jq(32677))
                If ss.Length <> 2 Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(0)) Then GoTo BooleanOperatorsOnly
                If Not IsNumeric(ss(1)) Then GoTo BooleanOperatorsOnly
                If Double.IsNaN(0) Then Return False
                If Double.IsNaN(1) Then Return False
                Return CDbl(ss(0)) <= CDbl(ss(1))
            End If
' Reached when no operator is present or the parts are not two numbers; the exception is caught
' below and becomes err with a False result.
BooleanOperatorsOnly:
            Throw New Exception(StringTable.jq(33167))
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Evaluates right to left with no precedence: the first value is combined with the recursive
    ''' result for the text from position 3 onwards. For example, false, And, true, Or, true gives
    ''' false And (true Or true), which is False.
    ''' </summary>
    Private Function EvaluateSimpleBooleanEquation(ByVal fml As String, ByRef err As String) As Boolean
        Try
            err = ""
            fml = RemoveOutsideParenthesis(fml)
            'TRUE, FALSE = TRUE
            'TRUE OR FALSE= TRUE OR FALSE
            If fml = "" Then Return True
            If fml = StringTable.jq(32651) Then Return True
            If fml = StringTable.jq(21064) Then Return False

            Dim bFirstElement As Boolean
            Dim bSecondElement As Boolean
            If Not fml.Contains(StringTable.jq(1754)) Then
                'Case 1 T T T
                bFirstElement = IIf(Mid(fml, 1, 1) = StringTable.jq(32651), True, False)
                bSecondElement = EvaluateSimpleBooleanEquation(Mid(fml, 3), err)
                ' The connective compared here is treated as And; every other character in this
                ' position is treated as Or.
                If Mid(fml, 2, 1) = StringTable.jq(32637) Then
                    Return (bFirstElement And bSecondElement)
                Else
                    Return (bFirstElement Or bSecondElement)
                End If
            Else
                ' Parenthesised groups are reduced innermost-first, as in CheckFormula, and each
                ' is replaced by its true or false token before the rest is evaluated again.
                Dim iBracketOpen As Integer = -1
                Dim sBrackets As String = ""
                For i As Integer = 1 To fml.Length
                    If Mid(fml, i, 1) = StringTable.jq(1754) Then
                        iBracketOpen = i
                    End If
                    If Mid(fml, i, 1) = StringTable.jq(32774) Then
                        sBrackets = Mid(fml, iBracketOpen, i - iBracketOpen + 1)
                        Exit For
                    End If
                Next
                bFirstElement = EvaluateSimpleBooleanEquation(sBrackets, err)
                If err <> "" Then Throw New Exception(err)
                Return EvaluateSimpleBooleanEquation(fml.Replace(sBrackets, IIf(bFirstElement, StringTable.jq(32651), StringTable.jq(21064))), err)
            End If
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on content: a literal, then a pure boolean chain, then a pure comparison, and
    ''' otherwise reduction of the innermost parenthesised group. Each recursion removes one group,
    ''' so the text shrinks until it hits one of the flat cases.
    ''' </summary>
    Private Function Evaluate(ByVal fml As String, ByRef err As String) As Boolean
        'рекурсивно вычисляем значения вложенных цепочек
        'заменяем вложенные цепочки на пройденное выражение не заключая в скобки
        Try
            err = ""
            fml = RemoveOutsideParenthesis(fml)
            'TRUE, FALSE = TRUE
            'TRUE OR FALSE= TRUE OR FALSE
            'TRUE(OR FALSE) = TRUE(OR FALSE)

            If fml = "" Then Return True
            If fml = StringTable.jq(32651) Then Return True
            If fml = StringTable.jq(21064) Then Return False

            If ContainsCharactersOnly(fml, StringTable.jq(33154)) Then
                Return EvaluateSimpleBooleanEquation(fml, err)
            End If

            If ContainsCharactersOnly(fml, StringTable.jq(33210)) Then
                Dim bResEq As Boolean = EvaluateSimpleEquation(fml, err)
                ' The detailed message from EvaluateSimpleEquation is replaced here by a generic
                ' table message.
                If err <> "" Then Throw New Exception(StringTable.jq(33037))
                Return bResEq
            End If

            Dim iBracketOpen As Integer = -1
            Dim sBrackets As String = ""
            For i As Integer = 1 To fml.Length
                If Mid(fml, i, 1) = StringTable.jq(1754) Then
                    iBracketOpen = i
                End If
                If Mid(fml, i, 1) = StringTable.jq(32774) Then
                    sBrackets = Mid(fml, iBracketOpen, i - iBracketOpen + 1)
                    Exit For
                End If
            Next


            Dim bFirstElement As Boolean
            bFirstElement = Evaluate(sBrackets, err)
            If err <> "" Then Throw New Exception(err)
            ' Replace substitutes every identical copy of the group at once. This is consistent,
            ' because the same text always yields the same value.
            Return Evaluate(fml.Replace(sBrackets, IIf(bFirstElement, StringTable.jq(32651), StringTable.jq(21064))), err)
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Strips one enclosing pair only when the first opening token matches the last closing token.
    ''' For "(A)(B)" the depth reaches 0 at position 3, so the text is returned unchanged; "((A))"
    ''' loses one layer per call.
    ''' </summary>
    Private Function RemoveOutsideParenthesis(ByVal fml As String) As String
        If fml = "" Then Return ""
        'И оставим- чтобы убрать (параметр) заменяется на параметр. Если все в скобках убираем скобки
        If fml = StringTable.jq(33245) Then Return ""
        ' Strings of two characters or fewer are returned as they are.
        If fml.Length <= 2 Then Return fml
        If Not (Mid(fml, 1, 1) = StringTable.jq(1754) And Mid(fml, fml.Length) = StringTable.jq(32774)) Then Return fml
        'Math brackets count
        Dim iCnt As Integer = 1
        'Начиа с 2 элемента (до проверки общего количества из начала и конца)
        For i As Integer = 2 To fml.Length - 1
            If Mid(fml, i, 1) = StringTable.jq(1754) Then iCnt += 1
            If Mid(fml, i, 1) = StringTable.jq(32774) Then iCnt -= 1
            If iCnt = 0 Then Return fml
        Next
        Return Mid(fml, 2, fml.Length - 2)
    End Function

    ''' <summary>
    ''' True if str contains any character of validChars. A Nothing or empty validChars counts as a
    ''' match, while a Nothing or empty str never does.
    ''' </summary>
    Private Function ContainsCharacters(ByVal str As String, ByVal validChars As String) As Boolean
        If IsNothing(str) Then Return False
        If str.Length = 0 Then Return False
        If IsNothing(validChars) Then Return True
        If validChars.Length = 0 Then Return True
        'Если содержит ЛЮБОЙ символ из строки
        For i As Integer = 1 To validChars.Length
            If str.Contains(Mid(validChars, i, 1)) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' True only if every character of str belongs to validChars; an empty or Nothing str yields
    ''' False.
    ''' </summary>
    Private Function ContainsCharactersOnly(ByVal str As String, ByVal validChars As String) As Boolean
        If IsNothing(str) Then Return False
        If str.Length = 0 Then Return False
        For i As Integer = 1 To str.Length
            If Not validChars.Contains(Mid(str, i, 1)) Then Return False
        Next
        Return True
    End Function
#End Region

End Class
End Namespace
