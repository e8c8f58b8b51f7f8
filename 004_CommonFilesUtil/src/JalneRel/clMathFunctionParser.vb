Imports System.Globalization

Namespace JalneRel
    ''' <summary>
    ''' Evaluates an arithmetic formula such as "Bsp*cos(deg2rad(twa))" with named variables.
    ''' Operators + - * / ^ (right-associative) and unary minus, brackets, the constants PI and E and
    ''' the functions of clEvalFunctions (names in any case). Numbers use "." as decimal point.
    ''' ";", "{" and "}", which the formula builders put between the pieces they add, separate
    ''' tokens like spaces. Variable names are the other words, case as written.
    ''' </summary>
    Public Class clMathFunctionParser
        ''' <summary>
        ''' Formula text as last set; the setter turns Nothing into an empty string, so this field
        ''' is never Nothing.
        ''' </summary>
        Private _formula As String = ""
        ''' <summary>
        ''' Token cache. Nothing means the formula still has to be read, and Parse fills it on the
        ''' next call. It stays filled even when reading failed, so the error is kept together with
        ''' it.
        ''' </summary>
        Private _tokens As List(Of String) = Nothing
        ''' <summary>
        ''' Error from the last tokenizing and dry run. Every Parse call returns it again until
        ''' Formula changes.
        ''' </summary>
        Private _tokenError As String = ""
        ''' <summary>
        ''' Variable values by name. Lookup uses the dictionary's default comparer, so it is
        ''' case-sensitive. Values stay set when Formula changes.
        ''' </summary>
        Private _values As New Dictionary(Of String, Double)
        ''' <summary>
        ''' Index of the next token, shared by all the recursive reading methods. It is set to 0
        ''' before each pass over the tokens.
        ''' </summary>
        Private _pos As Integer
        ''' <summary>
        ''' True only during the dry run in Parse, where ParseUnary reads every name as 1.
        ''' </summary>
        Private _checking As Boolean = False

        Public Property Formula As String
            Get
                Return _formula
            End Get
            Set(value As String)
                _formula = If(value, "")
                ' Clearing the cache makes the next Parse tokenize and dry-run the new text.
                _tokens = Nothing
            End Set
        End Property

        Default Public Property Item(ByVal varName As String) As Double
            Get
                Return Value(varName)
            End Get
            Set(value As Double)
                Me.Value(varName) = value
            End Set
        End Property

        Public Property Value(ByVal varName As String) As Double
            Get
                ' An unset name reads as NaN here, but Calculate throws for it instead of using
                ' NaN.
                If _values.ContainsKey(varName) Then Return _values(varName)
                Return Double.NaN
            End Get
            Set(value As Double)
                ' Adds or overwrites the value. "TWA" and "twa" are separate entries.
                _values(varName) = value
            End Set
        End Property

        ''' <summary>
        ''' The distinct variable names of the formula in order of appearance (an empty array for
        ''' none). Throws when the formula cannot be read.
        ''' </summary>
        Public Function GetAllVariables() As String()
            Dim err As String = ""
            ' Parse uses the cached tokens and dry-run result, so a bad formula throws its reading
            ' error here.
            If Not Parse(err) Then Throw New Exception(err)
            Dim vars As New List(Of String)
            For i As Integer = 0 To _tokens.Count - 1
                Dim tk As String = _tokens(i)
                ' A name followed by "(" counts as a function, and PI or E in any case as a
                ' constant, so both are left out. For "Bsp*cos(deg2rad(twa))" this gives {"Bsp",
                ' "twa"}.
                If IsName(tk) AndAlso Not IsFunctionCall(i) AndAlso Not IsConstant(tk) AndAlso Not vars.Contains(tk) Then vars.Add(tk)
            Next
            Return vars.ToArray
        End Function

        ''' <summary>
        ''' True when the formula reads and uses only names from AllowedVariables; msg says what is
        ''' wrong otherwise.
        ''' </summary>
        Public Function CheckFormula(ByVal AllowedVariables() As String, ByRef msg As String) As Boolean
            msg = ""
            Try
                ' A blank formula is reported here, before GetAllVariables could throw the same
                ' message.
                If Trim(_formula) = "" Then msg = "The formula is empty." : Return False
                Dim vars = GetAllVariables()
                For Each v In vars
                    ' With Nothing as the list, any formula that uses a variable fails, while one
                    ' with only numbers and constants passes. Contains compares case-sensitively.
                    If IsNothing(AllowedVariables) OrElse Not AllowedVariables.Contains(v) Then
                        msg = "Unknown variable '" & v & "' in formula."
                        Return False
                    End If
                Next
                Return True
            Catch ex As Exception
                msg = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The value of the formula with the variable values set; NaN with err set when the formula
        ''' cannot be read or a variable has no value.
        ''' </summary>
        Public Function Calculate(ByRef err As String) As Double
            err = ""
            Try
                ' The dry run happens only once per formula; later calls reuse its result.
                If Not Parse(err) Then Return Double.NaN
                ' The dry run or an earlier calculation leaves _pos at the end, so reading has to
                ' restart at the first token.
                _pos = 0
                Dim res As Double = ParseSum()
                ' ParseSum stops at the first token it cannot use. For example, "2 3" reads 2 and
                ' leaves "3", which becomes this error.
                If _pos < _tokens.Count Then Throw New Exception("Unexpected '" & _tokens(_pos) & "' in formula.")
                Return res
            Catch ex As Exception
                err = ex.Message
                Return Double.NaN
            End Try
        End Function

#Region "Reading"
        Private Function Parse(ByRef err As String) As Boolean
            If IsNothing(_tokens) Then
                _tokenError = ""
                ' On a bad character Tokenize returns the tokens read so far. _tokens is then no
                ' longer Nothing, so the error is cached along with them.
                _tokens = Tokenize(_formula, _tokenError)
                If _tokenError = "" Then
                    ' A dry run, with 1 for every name, checks the syntax and the function calls once.
                    _checking = True
                    _pos = 0
                    Try
                        ' The value is discarded. Wrong argument counts and unknown function names
                        ' still throw here, because Evaluate is called with the 1s.
                        ParseSum()
                        If _pos < _tokens.Count Then Throw New Exception("Unexpected '" & _tokens(_pos) & "' in formula.")
                    Catch ex As Exception
                        _tokenError = ex.Message
                    Finally
                        ' Reset even after a failure, so Calculate reads real values.
                        _checking = False
                    End Try
                End If
            End If
            err = _tokenError
            Return err = ""
        End Function

        Private Shared Function Tokenize(ByVal text As String, ByRef err As String) As List(Of String)
            Dim res As New List(Of String)
            Dim i As Integer = 0
            ' An empty list is returned with the error, so _tokens is cached as empty.
            If Trim(text) = "" Then err = "The formula is empty." : Return res
            While i < text.Length
                Dim c As Char = text(i)
                If Char.IsWhiteSpace(c) OrElse c = ";"c OrElse c = "{"c OrElse c = "}"c Then
                    i += 1
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < text.Length AndAlso Char.IsDigit(text(i + 1))) Then
                    Dim j As Integer = i
                    ' Digits and dots are taken together, so "1.2.3" becomes one token that
                    ' ParseUnary later rejects.
                    While j < text.Length AndAlso (Char.IsDigit(text(j)) OrElse text(j) = "."c)
                        j += 1
                    End While
                    ' The exponent is taken only when digits follow, with an optional sign: "2e-3"
                    ' is one token, while "2e" splits into "2" and the name "e".
                    If j < text.Length AndAlso (text(j) = "e"c OrElse text(j) = "E"c) Then
                        Dim k As Integer = j + 1
                        If k < text.Length AndAlso (text(k) = "+"c OrElse text(k) = "-"c) Then k += 1
                        If k < text.Length AndAlso Char.IsDigit(text(k)) Then
                            j = k
                            While j < text.Length AndAlso Char.IsDigit(text(j))
                                j += 1
                            End While
                        End If
                    End If
                    res.Add(text.Substring(i, j - i))
                    i = j
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim j As Integer = i
                    ' Letters, digits and "_" continue a name, so "deg2rad" is one token.
                    While j < text.Length AndAlso (Char.IsLetterOrDigit(text(j)) OrElse text(j) = "_"c)
                        j += 1
                    End While
                    res.Add(text.Substring(i, j - i))
                    i = j
                ElseIf "+-*/^(),".IndexOf(c) >= 0 Then
                    res.Add(c)
                    i += 1
                Else
                    ' Any other character stops reading, and the error is kept by Parse.
                    err = "Unexpected character '" & c & "' in formula."
                    Return res
                End If
            End While
            Return res
        End Function

        Private Shared Function IsName(ByVal tk As String) As Boolean
            ' Tokens are never empty, so the first character tells names apart from numbers and
            ' operators.
            Return tk <> "" AndAlso (Char.IsLetter(tk(0)) OrElse tk(0) = "_"c)
        End Function

        Private Shared Function IsConstant(ByVal tk As String) As Boolean
            Return tk.ToUpper = "PI" OrElse tk.ToUpper = "E"
        End Function

        Private Function IsFunctionCall(ByVal i As Integer) As Boolean
            ' Looks one token ahead; ParseUnary makes the same test with Peek.
            Return i + 1 < _tokens.Count AndAlso _tokens(i + 1) = "("
        End Function

        Private Function Peek() As String
            If _pos < _tokens.Count Then Return _tokens(_pos)
            ' No token is empty, so "" reliably marks the end of the tokens.
            Return ""
        End Function

        Private Sub Expect(ByVal tk As String)
            If Peek() <> tk Then Throw New Exception("'" & tk & "' expected" & If(Peek() = "", " at the end of the formula.", " before '" & Peek() & "'."))
            _pos += 1
        End Sub

#End Region

#Region "Computing"
        Private Function ParseSum() As Double
            Dim v As Double = ParseProduct()
            While Peek() = "+" OrElse Peek() = "-"
                Dim op As String = Peek()
                _pos += 1
                ' Left-associative: "8-3-2" gives (8-3)-2 = 3.
                If op = "+" Then v += ParseProduct() Else v -= ParseProduct()
            End While
            Return v
        End Function

        Private Function ParseProduct() As Double
            Dim v As Double = ParsePower()
            While Peek() = "*" OrElse Peek() = "/"
                Dim op As String = Peek()
                _pos += 1
                ' Left-associative like ParseSum: "8/4/2" gives 1.
                If op = "*" Then v *= ParsePower() Else v /= ParsePower()
            End While
            Return v
        End Function

        Private Function ParsePower() As Double
            Dim v As Double = ParseUnary()
            If Peek() = "^" Then
                _pos += 1
                ' The recursion makes "^" right-associative: "2^3^2" gives 2^9 = 512. Signs are
                ' read below this level, so "-2^2" gives (-2)^2 = 4 and "2^-1" gives 0.5.
                v = Math.Pow(v, ParsePower())
            End If
            Return v
        End Function

        Private Function ParseUnary() As Double
            If Peek() = "-" Then
                _pos += 1
                ' Signs can repeat: "--3" gives 3.
                Return -ParseUnary()
            ElseIf Peek() = "+" Then
                _pos += 1
                Return ParseUnary()
            End If
            Dim tk As String = Peek()
            If tk = "" Then Throw New Exception("The formula ends too early.")
            ' The token is consumed before its kind is known, so the branches below see the next
            ' token with Peek.
            _pos += 1
            If tk = "(" Then
                Dim v As Double = ParseSum()
                Expect(")")
                Return v
            ElseIf IsName(tk) AndAlso Peek() = "(" Then
                _pos += 1
                Dim args As New List(Of Double)
                ' "f()" passes zero arguments, and Evaluate then rejects the count.
                If Peek() <> ")" Then
                    args.Add(ParseSum())
                    ' A comma is read only inside a call. Elsewhere it stops ParseSum and ends up
                    ' as an unexpected token.
                    While Peek() = ","
                        _pos += 1
                        args.Add(ParseSum())
                    End While
                End If
                Expect(")")
                Return clEvalFunctions.Evaluate(tk, args.ToArray)
            ElseIf IsName(tk) Then
                ' In the dry run every name reads as 1, constants included.
                If _checking Then Return 1.0
                ' Set variables are looked up first, so a value stored under "E" overrides Math.E.
                If _values.ContainsKey(tk) Then Return _values(tk)
                If tk.ToUpper = "PI" Then Return Math.PI
                If tk.ToUpper = "E" Then Return Math.E
                Throw New Exception("The variable '" & tk & "' has no value.")
            End If
            Dim num As Double
            ' Anything left here that does not parse as a number is an operator in the wrong
            ' place, such as "*" in "(*2)" or a misplaced ")".
            If Not Double.TryParse(tk, NumberStyles.Float, CultureInfo.InvariantCulture, num) Then Throw New Exception("Unexpected '" & tk & "' in formula.")
            Return num
        End Function
#End Region

        ''' <summary>
        ''' The functions a formula can call. AllFunctionSyntax and AllFunctionHelp are paired by
        ''' position; "_" in a syntax marks where the builders put the chosen variable.
        ''' </summary>
        Public Class clEvalFunctions
            ''' <summary>
            ''' Each row holds a name, a syntax and a help text. Evaluate has its own cases and does
            ''' not read this table, so a function has to be added in both places.
            ''' </summary>
            Private Shared ReadOnly _functions As String(,) = {
                {"Abs", "Abs(_)", "absolute value"},
                {"Sqrt", "Sqrt(_)", "square root"},
                {"Pow", "Pow(_,2)", "first argument raised to the power of the second"},
                {"Exp", "Exp(_)", "e raised to the argument"},
                {"Log", "Log(_)", "natural logarithm"},
                {"Log10", "Log10(_)", "base 10 logarithm"},
                {"Sin", "Sin(_)", "sine of an angle in radians"},
                {"Cos", "Cos(_)", "cosine of an angle in radians"},
                {"Tan", "Tan(_)", "tangent of an angle in radians"},
                {"Asin", "Asin(_)", "arc sine, in radians"},
                {"Acos", "Acos(_)", "arc cosine, in radians"},
                {"Atan", "Atan(_)", "arc tangent, in radians"},
                {"Atan2", "Atan2(_,1)", "angle in radians of the point (x = second argument, y = first argument)"},
                {"DegToRad", "DegToRad(_)", "degrees to radians (also Deg2Rad)"},
                {"RadToDeg", "RadToDeg(_)", "radians to degrees (also Rad2Deg)"},
                {"Angle180", "Angle180(_)", "angle in degrees folded into -180..180"},
                {"Angle360", "Angle360(_)", "angle in degrees folded into 0..360"},
                {"Min", "Min(_,0)", "smaller of two values"},
                {"Max", "Max(_,0)", "larger of two values"},
                {"Round", "Round(_,1)", "value rounded to the given number of decimals"},
                {"Floor", "Floor(_)", "largest whole number not above the value"},
                {"Ceiling", "Ceiling(_)", "smallest whole number not below the value"},
                {"Sign", "Sign(_)", "-1, 0 or 1 by the sign of the value"}}

            Public ReadOnly Property AllFunctionSyntax As String()
                Get
                    ' Both properties return one entry per row in table order, so the same index
                    ' pairs a syntax with its help.
                    Return Enumerable.Range(0, _functions.GetLength(0)).Select(Function(i) _functions(i, 1)).ToArray
                End Get
            End Property

            Public ReadOnly Property AllFunctionHelp As String()
                Get
                    Return Enumerable.Range(0, _functions.GetLength(0)).Select(Function(i) _functions(i, 2)).ToArray
                End Get
            End Property


            Friend Shared Function Evaluate(ByVal name As String, ByVal args() As Double) As Double
                ' Functions default to one argument; only the listed names take two.
                Dim n As Integer = 1
                Select Case name.ToLower
                    Case "pow", "atan2", "min", "max", "round" : n = 2
                End Select
                ' The count is checked before the name. An unknown "foo(1,2)" therefore reports
                ' that foo takes 1 argument rather than that it is unknown.
                If args.Length <> n Then Throw New Exception("The function " & name & " takes " & n & " argument" & If(n = 1, "", "s") & ".")
                Select Case name.ToLower
                    Case "abs" : Return Math.Abs(args(0))
                    Case "sqrt" : Return Math.Sqrt(args(0))
                    Case "pow" : Return Math.Pow(args(0), args(1))
                    Case "exp" : Return Math.Exp(args(0))
                    Case "log" : Return Math.Log(args(0))
                    Case "log10" : Return Math.Log10(args(0))
                    Case "sin" : Return Math.Sin(args(0))
                    Case "cos" : Return Math.Cos(args(0))
                    Case "tan" : Return Math.Tan(args(0))
                    Case "asin" : Return Math.Asin(args(0))
                    Case "acos" : Return Math.Acos(args(0))
                    Case "atan" : Return Math.Atan(args(0))
                    Case "atan2" : Return Math.Atan2(args(0), args(1))
                    Case "degtorad", "deg2rad" : Return DegToRad(args(0))
                    Case "radtodeg", "rad2deg" : Return RadToDeg(args(0))
                    Case "angle180" : Return Angle180(args(0))
                    Case "angle360" : Return Angle360(args(0))
                    Case "min" : Return Math.Min(args(0), args(1))
                    Case "max" : Return Math.Max(args(0), args(1))
                    ' CInt rounds the decimals argument to an integer first. Math.Round throws for
                    ' counts outside 0..15, and Calculate turns that into err. Round(2.5,0) gives
                    ' 3.
                    Case "round" : Return Math.Round(args(0), CInt(args(1)), MidpointRounding.AwayFromZero)
                    Case "floor" : Return Math.Floor(args(0))
                    Case "ceiling" : Return Math.Ceiling(args(0))
                    ' Math.Sign throws for NaN, and that also becomes err.
                    Case "sign" : Return Math.Sign(args(0))
                End Select
                ' Reached for any name not matched above.
                Throw New Exception("Unknown function '" & name & "'.")
            End Function
        End Class
    End Class
End Namespace
