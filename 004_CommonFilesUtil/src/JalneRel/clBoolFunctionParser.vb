Option Explicit On

Namespace JalneRel

    ''' <summary>Parser em linguagem alegre de funçoes booleanas</summary>
    Public Class clBoolFunctionParser
        ' The characters of one comparison once its names are replaced by numbers ("12.5>10"), and
        ' of a chain of results joined by AND ("&") and OR ("|").
        Private Const COMPARISON_CHARS As String = "0123456789.-<>="
        Private Const LOGICAL_CHARS As String = "()10|&"

        ' Dictionary to store 'variable name / double value' data.
        Private memValues As New Dictionary(Of String, Double)

        Private varNames() As String ' Variables found in the formula to be parsed

        Private myFormula As String ' Stores the formula in uppercase, with the operators normalized

        Private CheckedBeforeEval As Boolean = False ' If False, the first time you execute Evaluate
        ' it will first check the formulae before evaluating it

        Public Sub New()
        End Sub


        ''' <summary>Fórmula lógica a avaliar</summary>
        Public Property Formula() As String
            Get
                ' Undoes the setter's substitutions of OR, AND, TRUE, FALSE, >= and <= for
                ' display. Every 1 and 0 in the stored text is shown as TRUE or FALSE.
                Dim displayFormula As String = myFormula

                ' Sets the returning formula so it is more adequate to show to the user
                displayFormula = displayFormula.Replace("|", " OR ")
                displayFormula = displayFormula.Replace("&", " AND ")
                displayFormula = displayFormula.Replace("1", "TRUE")
                displayFormula = displayFormula.Replace("0", "FALSE")
                displayFormula = displayFormula.Replace(">=", "=>")
                displayFormula = displayFormula.Replace("<=", "=<")

                Return displayFormula
            End Get
            Set(ByVal strFormula As String)
                ' Upper-casing makes names and operators case-insensitive. Value and GetVariables
                ' upper-case their arguments to match.
                myFormula = strFormula.ToUpper

                ' Verifies if every operator is preceded and followed by a blank space
                myFormula = myFormula.Replace(" OR", " OR ")
                myFormula = myFormula.Replace("OR ", " OR ")
                myFormula = myFormula.Replace("  OR  ", " OR ")
                ' The three steps above leave every OR with exactly one space on each side, so it
                ' can be collapsed to the single character "|". Example: "a or b" becomes "A OR B"
                ' after ToUpper and then "A|B".
                myFormula = myFormula.Replace(" OR ", "|")

                myFormula = myFormula.Replace(" AND", " AND ")
                myFormula = myFormula.Replace("AND ", " AND ")
                myFormula = myFormula.Replace("  AND  ", " AND ")
                ' AND is normalised the same way and becomes "&"; checking and evaluation read
                ' only "|" and "&".
                myFormula = myFormula.Replace(" AND ", "&")

                myFormula = myFormula.Replace("TRUE", "1")
                myFormula = myFormula.Replace("FALSE", "0")
                myFormula = myFormula.Replace("=>", ">=")
                myFormula = myFormula.Replace("=<", "<=")

                myFormula = myFormula.Replace(" TCP", "/")
                myFormula = myFormula.Replace(" ∧", "/")
                myFormula = myFormula.Replace(" AP", "/")
                ' Each of these three sequences is turned into "/" and then every "/" is deleted,
                ' so each disappears together with the space before it. No "/" may survive,
                ' because "/" is the separator used below to split out the variable names.
                myFormula = myFormula.Replace("/", "")

                ' Now every variable will be surrounded by slashes in the formula        
                '------------------------------------------------------------------
                Dim tempFormula As String = myFormula

                ' Example: "(A>2)&B" becomes "/A/2//B", which splits into "", "A", "2", "", "B".
                ' The empty pieces and the number are skipped, which leaves A and B.
                tempFormula = tempFormula.Replace("<=", "/")
                tempFormula = tempFormula.Replace(">=", "/")
                tempFormula = tempFormula.Replace(">", "/")
                tempFormula = tempFormula.Replace("<", "/")
                tempFormula = tempFormula.Replace("==", "/")
                tempFormula = tempFormula.Replace("(", "/")
                tempFormula = tempFormula.Replace(")", "/")
                tempFormula = tempFormula.Replace("|", "/")
                tempFormula = tempFormula.Replace("&", "/")
                tempFormula = tempFormula.Replace("1", "/")
                tempFormula = tempFormula.Replace("0", "/")
                tempFormula = tempFormula.Replace("(", "/")
                tempFormula = tempFormula.Replace(")", "/")

                ' This local array shadows the field. The distinct names are collected in
                ' Me.varNames.
                Dim varNames() As String ' Holds the pieces of the formula between the operators
                varNames = Split(tempFormula, "/", , CompareMethod.Binary)

                ' This loop adds to the 'varNames' vector every variable name found (skipping
                ' the empty pieces, the reserved words and the numbers) and initializes the
                ' 'memValues' dictionary values to zero. The user is expected to provide the
                ' variables values by setting them before calling Evaluate.
                Dim i As Integer
                For i = 0 To UBound(varNames)
                    If varNames(i) = "" Or varNames(i) = "/" Then ' Verifies if it is an empty string
                        Continue For
                    ElseIf varNames(i).ToLower = "xor" Or varNames(i).ToLower = "not" Then
                        Continue For
                    ElseIf modUtilities.IsNumeric(varNames(i)) Then
                        Continue For
                    Else
                        ' A name already in memValues is not added again, so each name appears
                        ' once in Me.varNames and keeps its current value. memValues is not
                        ' cleared here, so names from earlier formulas stay settable.
                        If memValues.ContainsKey(varNames(i)) = False Then
                            If IsNothing(Me.varNames) Then
                                ReDim Me.varNames(0)
                            Else
                                ' Grows the array by one. With Length 2 the new bounds are 0 to 2,
                                ' and the new name goes to index 2.
                                ReDim Preserve Me.varNames(Me.varNames.Length)
                            End If

                            Me.varNames(UBound(Me.varNames)) = varNames(i)
                            memValues.Add(varNames(i), 0)
                        End If
                    End If
                Next

                ' Sorts the vector of names so the longest names will not cause errors when
                ' iterating and replacing the variables names
                Me.varNames = SortLongestFirst(Me.varNames)

                ' A new formula has to be checked again on the next Evaluate.
                CheckedBeforeEval = False
            End Set
        End Property

        ''' <summary>Valor da variável. Ex: xyz.Value("A") = 2</summary>
        Default Public Property Value(ByVal varName As String) As Double
            Get
                varName = varName.ToUpper

                ' Return Nothing in a Double property yields 0, so an unknown name reads the same
                ' as a name never assigned.
                If memValues.ContainsKey(varName) = False Then Return Nothing
                Return CDbl(memValues.Item(varName))

            End Get
            Set(ByVal varValue As Double)
                varName = varName.ToUpper
                ' Names not found in the formula are ignored, so Formula must be set before the
                ' values.
                If memValues.ContainsKey(varName) = False Then Exit Property
                memValues.Item(varName) = varValue

            End Set
        End Property

        ''' <summary>Devolve as variáveis existentes na expressão Ex: "A&amp;(C|D)" -> ["A", "C", "D"]. Estas variáveis serão escritas em maiusculas!</summary>
        ReadOnly Property Variables() As String()
            Get
                ' Returns the field array itself, not a copy. It is Nothing when the formula has
                ' no names.
                Variables = varNames
            End Get
        End Property

        ''' <summary>Obtain the variable names exactly as they were defined in the parameter,
        ''' since the formula names are converted into uppercase.</summary>
        Public Function GetVariables(ByVal origVariableNames() As String) As String()
            Dim formulaLocalCase(), localCase() As String
            Dim i As Integer

            ' Prepares the formula local case names
            formulaLocalCase = SortVariables(varNames)

            ' Without a list, the names come back uppercase and in alphabetical order.
            If IsNothing(origVariableNames) OrElse IsNothing(formulaLocalCase) Then Return formulaLocalCase

            ReDim localCase(UBound(origVariableNames))
            For i = 0 To UBound(origVariableNames)
                localCase(i) = origVariableNames(i).ToUpper
            Next

            Dim retValues() As String
            ReDim retValues(UBound(formulaLocalCase))
            For i = 0 To UBound(formulaLocalCase)

                ' Matching ignores case. If two original names differ only in case, IndexOf
                ' returns the first one. Names not in the list are returned in the formula's
                ' uppercase form.
                If localCase.Contains(formulaLocalCase(i)) Then
                    retValues(i) = origVariableNames(Array.IndexOf(localCase, formulaLocalCase(i)))
                Else
                    retValues(i) = formulaLocalCase(i)
                End If

            Next

            Return retValues

        End Function

        ''' <summary>Devolve em UndeclaredVariables as variáveis que compõem a fórmula mas que não existem em AllVariableNames</summary>
        ''' <returns>Retorna true se nenhuma variável ficou por declarar</returns>
        Public Function CheckVariablesExist(ByVal AllVariableNames() As String, ByRef UndeclaredVariables() As String) As Boolean

            ' With no formula variables, or no list, UndeclaredVariables is left untouched.
            If IsNothing(varNames) Then Return True
            If IsNothing(AllVariableNames) Then Return False

            ReDim UndeclaredVariables(UBound(varNames))

            Dim i As Integer, j As Integer = -1
            For i = 0 To UBound(varNames)

                ' Contains compares exactly, while varNames holds uppercase names, so
                ' AllVariableNames must be uppercase to match.
                If AllVariableNames.Contains(varNames(i)) = False Then
                    j = j + 1
                    UndeclaredVariables(j) = varNames(i)
                End If
            Next

            ' Trims the array to the names found. Example: varNames "AB", "C" with list "C" gives
            ' j = 0 and UndeclaredVariables = {"AB"}.
            If j >= 0 Then
                ReDim Preserve UndeclaredVariables(j)
                Return False
            Else
                UndeclaredVariables = Nothing
                Return True
            End If

        End Function

        ''' <summary>Returns the result of the evaluation of the formula with the current variables values; err receives the error description</summary>
        Public Function Evaluate(Optional ByRef err As String = "") As Boolean

            Const HasError As Boolean = True
            Dim auxFormula As String

            Try
                ' An empty formula evaluates to True without touching err.
                If myFormula = "" Then Return True

                If CheckedBeforeEval = False Then ' Verifies if formula is correct
                    err = CheckFormula(myFormula)
                    ' err is empty exactly when the check passed. The flag then skips the check
                    ' until Formula is set again.
                    CheckedBeforeEval = (err = "")

                    If CheckedBeforeEval = False Then Throw New Exception(err)

                End If


                auxFormula = RemoveBraces(myFormula)

                If IsNothing(varNames) = False Then
                    Dim i As Integer
                    For i = 0 To UBound(varNames)
                        ' Relies on varNames being ordered longest first (see SortLongestFirst). The Double
                        ' is converted to text by the default conversion before it replaces the
                        ' name.
                        auxFormula = auxFormula.Replace(varNames(i), Me.Value(varNames(i)))
                    Next
                End If

                Return FoneEval(auxFormula, err)

            Catch ex As Exception
                err = ex.Message
                ' Not HasError is False, so any error makes Evaluate return False with err holding
                ' the message.
                Return Not HasError
            End Try

        End Function

        ''' <summary>Devolve vazio se a fórmula estiver correcta</summary>
        Public Function CheckFormula() As String
            ' Returns String.Empty if formula is correct, else returns a description of error
            ' This function was created to be called externally by users that prefer
            ' to check for formula before adding every variable value to the engine

            Return CheckFormula(myFormula)

        End Function

        Private Function CheckFormula(ByVal formula As String) As String
            ' Returns String.Empty if formulae is correct, else returns a description of error

            Dim strError As String = ""

            If IsNothing(formula) OrElse formula = "" Then Return ""

            Dim auxFormula As String = RemoveBraces(formula)

            ' Replaces every variable (varNames) with the number "1" before checking
            If IsNothing(varNames) = False Then
                Dim i As Integer
                For i = 0 To UBound(varNames)
                    ' Every name becomes 1, so the check depends only on structure and not on the
                    ' values set. This is why Evaluate can cache the result in CheckedBeforeEval.
                    auxFormula = auxFormula.Replace(varNames(i), 1)
                Next
            End If


            ' Tests for balanced parenthesis
            If CountCharInString(auxFormula, "(") <> CountCharInString(auxFormula, ")") Then
                Return "The parenthesis are not balanced"
            End If

            ' Testes comparison operators
            If auxFormula.Contains("=!") Then
                Return "Invalid logical expression"
            End If

            If auxFormula = "1" Or auxFormula.ToUpper = "0" Then
                Return ""
            End If

            If isBalancedSequence(auxFormula, COMPARISON_CHARS) Then
                If CheckLogicalSequence(auxFormula) Then
                    Return ""
                Else
                    Return "invalid logical expression"
                End If
            End If

            ' Tests for balanced logical expression            
            If auxFormula.Contains("(") = False Then
                If areCharsContained(auxFormula, "|&") And areCharsContained(auxFormula, "<>=") Then
                    Return "Invalid logical expression"
                End If
            End If

            ' Verifica itens dentro de parenteses
            If isBalancedSequence(auxFormula, LOGICAL_CHARS) Then
                If isValid(auxFormula) Then
                    Return ""
                Else
                    Return "invalid logical expression"
                End If
            End If

            ' Gets First parentheses group
            Dim firstBraceIndex As Integer = -1
            Dim firstBraceMatch As String = ""

            Dim ix As Integer
            ' Records the last "(" seen before the first ")", so the match is an innermost group
            ' with no nested parentheses. Example: in "((1&0)|1)" the match is "(1&0)".
            For ix = 1 To auxFormula.Length

                If Mid(auxFormula, ix, 1) = "(" Then
                    firstBraceIndex = ix
                ElseIf Mid(auxFormula, ix, 1) = ")" Then
                    firstBraceMatch = Mid(auxFormula, firstBraceIndex, ix - firstBraceIndex + 1)
                    Exit For
                End If
            Next

            ' Verifies if the inner formulae is correct

            strError = CheckFormula(firstBraceMatch)
            If strError <> "" Then Return strError

            ' Replaces this parentheses group with 1 and then re-check it
            Dim tempFormula As String = auxFormula.Replace(firstBraceMatch, "1")
            ' The checked group becomes "1" and the shorter formula is checked again; each pass
            ' removes one pair of parentheses.
            Return CheckFormula(tempFormula)

        End Function

        ''' <summary>Verifica se o texto é uma comparação entre dois números</summary>
        Private Function CheckLogicalSequence(ByVal text As String) As Boolean
            If text = "" Then Return True

            Dim retValues() As String

            If text.Contains("==") Then
                retValues = Split(text, "==")
                ' Length = 2 accepts exactly one comparison operator, so "1<2<3" splits into three
                ' parts and is rejected.
                If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) AndAlso modUtilities.IsNumeric(retValues(1)) Then
                    Return True
                End If
            ElseIf text.Contains(">=") Then
                retValues = Split(text, ">=")
                If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) AndAlso modUtilities.IsNumeric(retValues(1)) Then
                    Return True
                End If
            ElseIf text.Contains("<=") Then
                retValues = Split(text, "<=")
                If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) AndAlso modUtilities.IsNumeric(retValues(1)) Then
                    Return True
                End If
            ElseIf text.Contains(">") Then
                retValues = Split(text, ">")
                If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) AndAlso modUtilities.IsNumeric(retValues(1)) Then
                    Return True
                End If
            ElseIf text.Contains("<") Then
                retValues = Split(text, "<")
                If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) AndAlso modUtilities.IsNumeric(retValues(1)) Then
                    Return True
                End If
            End If

            Return False

        End Function

        ''' <summary>Verifica se os valores e os operadores lógicos estão alternados, sem contar os parenteses</summary>
        Private Function isValid(ByVal text As String) As Boolean
            If text = "" Then Return True

            Dim i As Integer

            text = text.Replace("(", "")
            text = text.Replace(")", "")

            ' Once parentheses are dropped, a valid sequence alternates value and operator, so its
            ' length is odd. Example: "1&0|1" has length 5 with 1, 0, 1 at odd positions; "1&" is
            ' rejected.
            If (text.Length Mod 2) = 1 Then ' Is impar
                For i = 1 To text.Length
                    If i Mod 2 = 1 Then         ' Impar
                        If Mid(text, i, 1) <> "1" And Mid(text, i, 1) <> "0" Then
                            Return False
                        End If
                    Else                       '  Par
                        If Mid(text, i, 1) <> "|" And Mid(text, i, 1) <> "&" Then
                            Return False
                        End If
                    End If
                Next

                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>Conta o número de vezes que o caracter word aparece no text</summary>
        Private Function CountCharInString(ByVal text As String, ByVal word As String) As Integer
            If IsNothing(text) OrElse text = "" Then Return 0

            Dim retValues As Integer = 0
            Dim i As Integer
            For i = 1 To text.Length
                ' word is compared with one character at a time, so only a single-character word
                ' can be counted.
                If Mid(text, i, 1) = word Then
                    retValues = retValues + 1
                End If
            Next

            Return retValues

        End Function

        Public Function CountWordInString(ByVal text As String, ByVal word As String) As Integer
            ' Counts the occurrences of "word" in text

            Dim pos As Integer = 0
            ' Starts at -1 because the loop makes one extra IndexOf call, which returns -1.
            Dim retValue As Integer = -1
            Dim prevPos As Integer = -1


            Do While pos <> -1
                ' The next search starts one past the previous match, so overlapping matches
                ' count: "AA" in "AAA" gives 2.
                pos = text.IndexOf(word, prevPos + 1)
                retValue = retValue + 1
                prevPos = pos
            Loop


            Return retValue

        End Function

        ''' <summary>Função de ordenação dos nomes das variáveis, dos mais compridos para os mais curtos</summary>
        Private Function SortLongestFirst(ByVal items() As String) As String()
            ' Bubble sort with the longest name first. Evaluate and CheckFormula replace names
            ' with plain String.Replace, so with names A and AB, replacing A first would turn AB
            ' into 5B when A is 5.
            If IsNothing(items) Then Return Nothing
            If items.Length = 1 Then Return items

            Dim retValue(UBound(items)) As String
            ' This assignment makes retValue refer to the items array itself. The sort therefore
            ' reorders the caller's array in place, and the array created on the previous line is
            ' dropped.
            retValue = items

            Dim i, j As Integer
            Dim aux As String
            For i = LBound(retValue) To UBound(retValue)
                For j = LBound(retValue) To (UBound(retValue) - 1)
                    If retValue(j).Length < retValue(j + 1).Length Then
                        aux = retValue(j)
                        retValue(j) = retValue(j + 1)
                        retValue(j + 1) = aux
                    End If
                Next
            Next

            Return retValue

        End Function

        Private Function SortVariables(ByVal items() As String) As String()
            If IsNothing(items) Then Return Nothing

            If items.Length = 1 Then
                Return items
            End If

            Dim retValue(UBound(items)) As String

            Array.Copy(items, retValue, items.Length)

            Dim i, j As Integer
            Dim aux As String
            For i = LBound(retValue) To UBound(retValue)
                For j = LBound(retValue) To (UBound(retValue) - 1)
                    If retValue(j).ToUpper > retValue(j + 1).ToUpper Then
                        aux = retValue(j)
                        retValue(j) = retValue(j + 1)
                        retValue(j + 1) = aux
                    End If
                Next
            Next

            Return retValue

        End Function

        ''' <summary>Evaluates a comparison between two numbers</summary>
        Private Function BoolEval(ByVal text As String, ByRef err As String) As Boolean
            ' CBool(1) is True, so Not HasError is False: a failed comparison returns False with
            ' err set.
            Const HasError As Boolean = 1
            err = ""

            Try
                If text = "" Then
                    Return 1
                End If

                If text.Contains("==") Then
                    Dim retValues() As String = Split(text, "==")
                    If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) AndAlso modUtilities.IsNumeric(retValues(1)) Then

                        Return CDbl(retValues(0)) = CDbl(retValues(1))

                    End If
                ElseIf text.Contains(">=") Then

                    Dim retValues() As String = Split(text, ">=")
                    If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) Then
                        If modUtilities.IsNumeric(retValues(1)) Then

                            Return CDbl(retValues(0)) >= CDbl(retValues(1))

                        End If
                    End If
                ElseIf text.Contains("<=") Then

                    Dim retValues() As String = Split(text, "<=")
                    If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) Then
                        If modUtilities.IsNumeric(retValues(1)) Then

                            Return CDbl(retValues(0)) <= CDbl(retValues(1))

                        End If
                    End If

                ElseIf text.Contains(">") Then

                    Dim retValues() As String = Split(text, ">")
                    If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) Then
                        If modUtilities.IsNumeric(retValues(1)) Then

                            Return CDbl(retValues(0)) > CDbl(retValues(1))

                        End If
                    End If
                ElseIf text.Contains("<") Then

                    Dim retValues() As String = Split(text, "<")
                    If retValues.Length = 2 AndAlso modUtilities.IsNumeric(retValues(0)) AndAlso modUtilities.IsNumeric(retValues(1)) Then

                        Return CDbl(retValues(0)) < CDbl(retValues(1))

                    End If
                End If

                ' Reached when no branch returned a value; the Catch turns it into err and False.
                Throw New Exception("Invalid formula")

            Catch ex As Exception
                err = ex.Message
                Return Not HasError
            End Try
        End Function

        ''' <summary>Avalia uma sequência de valores 1/0 ligados por operadores lógicos</summary>
        Private Function LogicalEval(ByVal text As String, ByRef err As String) As Boolean
            Try
                err = ""
                text = RemoveBraces(text)

                If text = "" Then Return True
                If text = "1" Then Return True
                If text = "0" Then Return False

                Dim tempBool, nextBool As Boolean

                ' Without parentheses each operand is a single "1" or "0" followed by one
                ' operator, and the rest of the text is evaluated first, so "&" does not bind
                ' tighter than "|". Example: "0&1|1" gives 0 And (1|1) = False.
                If text.Contains("(") = False Then
                    tempBool = CBool(IIf(Mid(text, 1, 1) = "1", True, False))
                    nextBool = LogicalEval(Mid(text, 3), err)

                    If Mid(text, 2, 1) = "&" Then Return tempBool And nextBool
                    Return tempBool Or nextBool
                End If

                ' Sends the first group found between () to be evaluated and
                ' replaces it by this value
                Dim openBraceIndex As Integer = -1
                Dim braceMatch As String = ""
                Dim tempValue As Boolean
                Dim ix As Integer
                For ix = 1 To text.Length

                    If Mid(text, ix, 1) = "(" Then
                        openBraceIndex = ix
                    ElseIf Mid(text, ix, 1) = ")" Then
                        braceMatch = Mid(text, openBraceIndex, ix - openBraceIndex + 1)
                        Exit For
                    End If
                Next

                tempValue = LogicalEval(braceMatch, err)
                If err <> "" Then Throw New Exception(err)
                ' The group is replaced by "1" or "0" and the shorter text is evaluated again.
                ' Replace changes every identical copy of the group, and all copies have the same
                ' value.
                Return LogicalEval(text.Replace(braceMatch, CStr(IIf(tempValue, "1", "0"))), err)

            Catch ex As Exception

                err = ex.Message
                Return False

            End Try

        End Function

        Private Function FoneEval(ByVal text As String, ByRef err As String) As Boolean
            Dim retValue As Boolean

            Try
                err = ""
                text = RemoveBraces(text)

                ' Empty, "1" and "0" end the recursion.
                Select Case text
                    Case "" : Return True
                    Case "1" : Return True
                    Case "0" : Return False
                End Select

                If isBalancedSequence(text, LOGICAL_CHARS) Then

                    Return LogicalEval(text, err)

                End If

                If isBalancedSequence(text, COMPARISON_CHARS) Then

                    retValue = BoolEval(text, err)
                    If err <> "" Then Throw New Exception("invalid logical expression")

                    Return retValue

                End If

                Dim i, j As Integer
                Dim tmpText As String = ""
                j = -1

                For i = 1 To text.Length

                    If Mid(text, i, 1) = "(" Then
                        j = i
                    End If

                    If Mid(text, i, 1) = ")" Then
                        ' Finds here the inner formulae to execute
                        tmpText = Mid(text, j, i - j + 1)
                        Exit For
                    End If
                Next

                ' The innermost group (the last "(" before the first ")") is evaluated first and
                ' then replaced by "1" or "0".
                retValue = FoneEval(tmpText, err)
                If err <> "" Then Throw New Exception(err)

                ' Replaces the inner formulae by its value and calls FoneEval again
                Return FoneEval(text.Replace(tmpText, CStr(IIf(retValue, "1", "0"))), err)

            Catch ex As Exception

                err = ex.Message
                Return False

            End Try

        End Function

        ''' <summary>Remove os parentesis exteriores da fórmula, quando envolvem toda a fórmula. Ex: (A) -> A</summary>
        ''' <returns>O texto sem os parentesis exteriores</returns>
        Private Function RemoveBraces(ByVal text As String) As String
            If text = "" Then
                Return ""
            End If

            If text = "()" Then
                Return ""
            End If

            If text.Length <= 2 Then
                Return text
            End If

            If (Mid(text, 1, 1) = "(" And Mid(text, text.Length) = ")") = False Then
                Return text
            End If

            Dim numberOpenBraces As Integer = 1

            Dim ix As Integer
            For ix = 2 To text.Length - 1
                If Mid(text, ix, 1) = "(" Then
                    numberOpenBraces = numberOpenBraces + 1
                End If

                If Mid(text, ix, 1) = ")" Then
                    numberOpenBraces = numberOpenBraces - 1
                End If

                ' The count drops to 0 before the last character when the first "(" closes early.
                ' Example: "(A)&(B)" is returned unchanged, while "((A)&(B))" loses only its outer
                ' pair.
                If numberOpenBraces = 0 Then Return text

            Next

            Return Mid(text, 2, text.Length - 2)


        End Function

        ''' <summary>Verifica se text contem alguma das letras encontradas na variável characters</summary>
        Private Function areCharsContained(ByVal text As String, ByVal characters As String) As Boolean
            If IsNothing(text) Then Return False
            If text.Length = 0 Then Return False

            If IsNothing(characters) Then Return True
            If characters.Length = 0 Then Return True

            Dim i As Integer

            For i = 1 To characters.Length
                ' True when at least one character of characters occurs in text. An empty or
                ' Nothing characters counts as contained; an empty text never does.
                If text.Contains(Mid(characters, i, 1)) Then Return True
            Next

            Return False
        End Function

        ''' <summary>Verifica se characters contem todas as letras encontradas na variável text</summary>
        Private Function isBalancedSequence(ByVal text As String, ByVal characters As String) As Boolean
            If IsNothing(text) Then Return False
            If text.Length = 0 Then Return False

            Dim i As Integer

            For i = 1 To text.Length
                ' characters is a set of single characters, not a list of words. "!()and or xor"
                ' accepts !, (, ), a, n, d, o, r, x and the space. The function returns True only
                ' when every character of text is in that set.
                If characters.Contains(Mid(text, i, 1)) = False Then Return False
            Next

            Return True

        End Function

    End Class

End Namespace
