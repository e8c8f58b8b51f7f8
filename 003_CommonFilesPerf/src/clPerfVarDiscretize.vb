''' <summary>
''' Class that holds the properties that describes the discretize calculation of a Perf Var
''' </summary>
Public Class clPerfVarDiscretize
    Public Name As String = ""
    Public DiscretizedVar As String = ""
    Public Abs As Boolean = False
    Private m_Steps As New List(Of Double)
    ''' <summary>
    ''' The setter drops duplicates and sorts ascending, which Discretize relies on; a Nothing value
    ''' is ignored and the old list kept. The getter returns the stored list itself, so items added
    ''' through it are neither deduplicated nor sorted until the list is assigned again.
    ''' </summary>
    Public Property Steps() As List(Of Double)
        Get
            Return m_Steps
        End Get
        Set(ByVal value As List(Of Double))
            If IsNothing(value) Then
            Else
                m_Steps = value.Distinct().ToList
                m_Steps.Sort()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Default calculation order, replaced by the source variable's order in FromPerfVar.
    ''' </summary>
    Public CalculationOrder As Integer = 500
    Public comments As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigning through Steps deduplicates and sorts steps_; a Nothing steps_ leaves the list
    ''' empty.
    ''' </summary>
    Public Sub New(ByVal name_ As String, ByVal varToDiscretize_ As String, ByVal steps_ As List(Of Double), ByVal bAbs_ As Boolean, ByVal comments_ As String)
        Me.Name = name_
        Me.DiscretizedVar = varToDiscretize_
        Me.Steps = steps_
        Me.Abs = bAbs_
        Me.comments = comments_
    End Sub

    ''' <summary>
    ''' The success flag and error text of FromPerfVar are discarded, so a bad variable yields an
    ''' object holding whatever was copied before the failure.
    ''' </summary>
    Public Sub New(ByVal pv As PerformanceObjects.clPerfVariable)
        Me.FromPerfVar(pv, "")
    End Sub

    ''' <summary>
    ''' Returns the step nearest to val by walking the sorted steps until the distance grows. With
    ''' steps 0, 5, 10 and val 6.2, the distances are 6.2, then 1.2 (5 becomes current), then 3.8,
    ''' which is larger, so 5 is returned. At a tie such as 7.5, the distance does not grow, so the
    ''' higher step 10 wins.
    ''' </summary>
    Public Function Discretize(ByVal val As Double) As Double
        If Double.IsNaN(val) OrElse Double.IsInfinity(val) Then Return Double.NaN
        ' These early returns come before any Abs handling, so an empty list gives 0 even for
        ' negative input.
        If m_Steps.Count = 0 Then Return 0 '// No discretize --> set all values to 0
        If m_Steps.Count = 1 Then Return m_Steps(0) '// No discretize --> set all values to single entry

        ' With Abs set the magnitude is matched, so -6.2 gives the same result as 6.2.
        If Me.Abs Then val = Math.Abs(val)

        Dim delta As Double
        Dim dprev As Double = m_Steps(0)
        Dim delta_prev As Double = Math.Abs(val - dprev)
        ' A value beyond the last step never sees the distance grow, so the loop runs out and the
        ' last step is returned.
        For i = 1 To m_Steps.Count - 1
            delta = Math.Abs(val - m_Steps(i))

            If delta > delta_prev Then '// Delta is increasing, break here
                Return dprev
            Else
                delta_prev = delta
                dprev = m_Steps(i)
            End If

        Next

        '// We should have find the value before reaching this line. Except if the discretize values are bugged.
        Return m_Steps(m_Steps.Count - 1)
    End Function
    ''' <summary>
    ''' This function extracts the properties that describes the discretize calculation of a Perf Var
    ''' </summary>
    Public Function FromPerfVar(ByVal pv As PerformanceObjects.clPerfVariable, ByRef err As String) As Boolean
        Try
            err = ""

            ' Name, CalculationOrder and comments are copied before the type and formula checks,
            ' so they stay set even when False is returned.
            If IsNothing(pv) Then Throw New Exception("Perf Var is empty")

            '// Copy essentials properties
            Me.Name = pv.Name
            Me.CalculationOrder = pv.CalculationOrder
            Me.comments = pv.Comments

            Select Case pv.CalculationType
                Case PerformanceObjects.CalculatedPerfVarType.Discretize
                    '//
                Case Else
                    Throw New Exception("FromPerfVar not implemented for this calculation type")
            End Select

            '// Determine the formula
            Dim strFormula = pv.CalculationFormula
            If Not strFormula.StartsWith("Discretize(") Then Throw New Exception("Invalid calcul formual for Discretize perfvar type")

            ' Removes the prefix, takes the text up to the first closing parenthesis and splits it
            ' on commas; Discretize(V,0;5;10) gives args V and 0;5;10.
            Dim strArg As String = strFormula.Replace("Discretize(", "")
            If Not strArg.Contains(")") Then Throw New Exception("Invalid calcul formual for Discretize perfvar type")

            Dim args = Split(Split(strArg, ")")(0), ",")
            If args.Length < 2 Then Throw New Exception("Invalid calcul formual for Discretize perfvar type")

            '//ToDiscretize Var
            If String.IsNullOrEmpty(args(0)) Then Throw New Exception("Discretize formula references an empty Variable")
            Me.DiscretizedVar = args(0)

            '// Steps
            Me.Steps = New List(Of Double)
            ' At least two ';'-separated entries are required, each parsed with the invariant
            ' culture, so the decimal separator is a dot.
            Dim tab = Split(args(1), ";")
            If IsNothing(tab) OrElse tab.Length < 2 Then Throw New Exception("Invalid calcul formual for Discretize perfvar type")

            For i = 0 To UBound(tab)
                If Not IsNumeric(tab(i)) Then Throw New Exception("Invalid calcul formual for Discretize perfvar type")
                Me.Steps.Add(Double.Parse(tab(i), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture))
            Next

            '// To be sure
            Me.Steps = Me.Steps.Distinct().ToList
            Me.Steps.Sort()
            ' Deduplication can turn 5;5 into a single step, so the two-entry rule is checked
            ' again after it.
            If Me.Steps.Count < 2 Then Throw New Exception("Invalid Discretize Steps. Has to be more then one entry")

            '// ToAbs flage
            If UBound(args) >= 2 AndAlso args(2) = PerformanceObjects.clCappaFormula.ABS_DISCRETIZE Then
                ' A third argument equal to ABS_DISCRETIZE sets Abs; any other third argument, or
                ' none, clears it.
                Me.Abs = True
            Else
                Me.Abs = False
            End If

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' This function creats a perf var from this class data
    ''' </summary>
    Public Function ToPerfVar() As PerformanceObjects.clPerfVariable

        ' Builds the formula as DISCRETIZE(var,steps[,ABS_DISCRETIZE]), with steps joined by ';'
        ' in the invariant culture, which is the layout FromPerfVar parses.
        Dim pv As New PerformanceObjects.clPerfVariable With {
            .Name = Me.Name,
            .CalculationOrder = Me.CalculationOrder,
            .VariableType = PerformanceObjects.PerfVarTypeEnum.FromList,
            .CalculationType = PerformanceObjects.CalculatedPerfVarType.Discretize
        }

        ' An empty step list is filled with 0 and 10 on this instance itself, so calling ToPerfVar
        ' changes Steps.
        If Not IsNothing(Me.Steps) AndAlso Me.Steps.Count > 0 Then
            Me.Steps = Me.Steps.Distinct().ToList
            Me.Steps.Sort()
        Else
            Me.Steps.Add(0)
            Me.Steps.Add(10)
        End If

        pv.CalculationFormula =
            $"{PerformanceObjects.clCappaFormula.DISCRETIZE}({Me.DiscretizedVar},{String.Join(";", Me.Steps.Select(Function(s) s.ToString(System.Globalization.CultureInfo.InvariantCulture)))}{IIf(Me.Abs = True, "," & PerformanceObjects.clCappaFormula.ABS_DISCRETIZE, "")})"
        pv.Comments = Me.comments
        Return pv
    End Function

End Class
