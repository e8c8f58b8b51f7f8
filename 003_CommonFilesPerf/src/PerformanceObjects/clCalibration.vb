' Loads, saves and validates sets of calibration steps kept as XML. clCalibration holds an array
' of clCalibrationStep objects and one clCalibrationOptions. FromXmlFile fills both from a file
' and can sort the steps by calculation order. ToXmlFile writes them in a layout that FromXmlFile
' reads back. CheckCalibrationFile loads a separate copy and checks it against a dictionary of
' performance variables. Each step maps input values to corrections through a linear interpolation
' line and may be limited by a condition formula and a time range; Initialize has to run before
' Eval, HasCondition or ConditionCheck give working results.
Imports System.Xml
Imports System.Xml.Linq
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel

Namespace PerformanceObjects
Public Class clCalibration
    ''' <summary>
    ''' Steps in the order they were read, or sorted by ReorderCalibrations; Nothing until a load
    ''' finds at least one step.
    ''' </summary>
    Public calibs() As clCalibrationStep = Nothing
    Public Options As New clCalibrationOptions

    ''' <summary>
    ''' Sorts calibs by effective calculation order, writing that order back into each step's
    ''' CalcOrder. Example: CalcOrder values 3, 0, 2 become 3, 1, 2, and the sort leaves the steps
    ''' in the order of the second, third and first.
    ''' </summary>
    Public Sub ReorderCalibrations()
        'yeah this uses a bit of memory, hopefully there won't be too many of these...
        If IsNothing(calibs) Then Exit Sub
        If calibs.Length < 2 Then Exit Sub
        Dim inOrders(UBound(calibs)) As Integer
        For i As Integer = 0 To UBound(calibs)
            ' A step whose VarName equals gc(9748) gets order 0, so it sorts ahead of every other
            ' step, which all get order 1 or more.
            If calibs(i).VarName = gc(9748) Then
                inOrders(i) = 0
            Else
                inOrders(i) = calibs(i).CalcOrder
                ' Zero or negative orders are raised to 1, so only the gc(9748) step can hold
                ' order 0.
                If inOrders(i) <= 0 Then inOrders(i) = 1
            End If
            calibs(i).CalcOrder = inOrders(i)
        Next
        ' Array.Sort with a key array moves calibs in step with inOrders; the sort is not stable,
        ' so steps with equal orders may change their relative order.
        Array.Sort(inOrders, calibs)
    End Sub

    Public ReadOnly Property HasCalibs() As Boolean
        Get
            If IsNothing(calibs) OrElse calibs.Length = 0 Then Return False Else Return True
        End Get
    End Property

    ''' <summary>
    ''' Fills Options and calibs from the file. It returns False with err set only when the file is
    ''' missing, fails to load or throws outside a single step; a bad step is skipped on its own.
    ''' </summary>
    Public Function FromXmlFile(ByVal filepath As String, ByVal bOrderCalibrations As Boolean, ByRef err As String) As Boolean
        'take an input file with calibration instructions (FromXmlFile) and create
        'an output XML file specific to the date (ToXmlFile)
        Try
            err = ""
            If filepath = "" OrElse Not IO.File.Exists(filepath) Then Throw New Exception(gc(34965))
            Dim xDoc As XDocument = XDocument.Load(filepath)
            Dim xEl As XElement = xDoc.Root()

            ' Options are read before the step container is located, so they are applied even if
            ' the file holds no steps.
            If xEl.Elements(gc(117659)).Any Then
                Options.FromXml(xEl.Element(gc(117659)))
            End If

            'allow this for both the master template and output(date-specific) file types...
            Dim xCalibElement As XElement = Nothing
            ' Step elements may sit directly under the root or inside a gc(117674) container,
            ' which is the layout ToXmlFile writes.
            If xEl.Elements(gc(117064)).Any Then
                xCalibElement = xEl
            ElseIf xEl.Elements(gc(117674)).Any Then
                xCalibElement = xEl.Element(gc(117674))
            Else
                ' With no steps found, the load still counts as a success and calibs keeps
                ' whatever it held before.
                Return True
            End If

            Dim calibList As New List(Of clCalibrationStep)
            Dim calibStep As clCalibrationStep
            For Each xElChild As XElement In xCalibElement.Elements(gc(117064))
                Try
                    calibStep = New clCalibrationStep
                    calibStep.FromXml(xElChild)
                    calibList.Add(calibStep)
                Catch ex As Exception
                End Try
            Next
            ' An empty result leaves calibs as it was instead of setting it to an empty array.
            If calibList.Count > 0 Then
                calibs = calibList.ToArray
                If bOrderCalibrations Then ReorderCalibrations()
            End If
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes Options and all steps under a new root element, in the container layout that
    ''' FromXmlFile reads.
    ''' </summary>
    Public Function ToXmlFile(ByVal filepath As String, ByRef err As String) As Boolean
        Try
            err = ""
            Dim xDoc As New XDocument
            If filepath = "" Then Throw New Exception(gc(34965))
            ' The existing file is removed only after the new document is built.
            xDoc.AddFirst(New XElement(gc(117685)))
            Dim xElRoot As XElement = xDoc.FirstNode()
            xElRoot.Add(Options.ToXml)
            ' With calibs Nothing, the file holds only the options and no step container.
            If Not IsNothing(calibs) Then
                Dim xElCalibs As New XElement(gc(117674))
                xElRoot.Add(xElCalibs)
                For i As Integer = 0 To UBound(calibs)
                    xElCalibs.Add(calibs(i).ToXml)
                Next
            End If
            If IO.File.Exists(filepath) Then IO.File.Delete(filepath)
            xDoc.Save(filepath)
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the file into a new clCalibration, so this instance is left unchanged. Problems are
    ''' appended to err, which can collect many messages, and the result is True only when err ends
    ''' empty. CalibrationSummary gets one entry per step that passes the variable and formula
    ''' checks.
    ''' </summary>
    Public Function CheckCalibrationFile(ByVal calibFile As String, ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable), ByVal bIgnoreUndeclaredVariables As Boolean, ByVal bDoTimeFilterCheck As Boolean, ByVal dtTimeFilterCheck0 As DateTime, ByVal dtTimeFilterCheck1 As DateTime, ByRef CalibrationSummary As String, ByRef err As String) As Boolean
        Dim calib As clCalibration
        Dim BFP As clBoolFunctionParser
        Dim vars() As String
        Try
            err = ""
            CalibrationSummary = ""
            If calibFile = "" OrElse Not IO.File.Exists(calibFile) Then
                err = gc(117716)
                Return False
            End If
            ' The extension is lower-cased before it is compared with gc(97683).
            If IO.Path.GetExtension(calibFile).ToLower <> gc(97683) Then
                err = gc(117747)
                Return False
            End If
            calib = New clCalibration
            Dim b As Boolean = calib.FromXmlFile(calibFile, False, err)
            ' HasCalibs is False both when the load failed, with err already set, and when the
            ' file held no steps; only the second case gets the gc(117806) message.
            If Not calib.HasCalibs Then
                If err = "" Then err = gc(117806)
                Return False
            End If
            For i As Integer = 0 To UBound(calib.calibs)
                ' OrElse stops the dictionary lookup when the key is absent. A step is valid only
                ' when its variable exists and has the ReadInLog calculation type.
                If Not dcPerfVars_.ContainsKey(calib.calibs(i).VarName) OrElse dcPerfVars_(calib.calibs(i).VarName).CalculationType <> CalculatedPerfVarType.ReadInLog Then
                    'this calibration step is not valid
                    If Not bIgnoreUndeclaredVariables Then
                        err &= gc(117921) & calib.calibs(i).VarName & gc(117960) & calib.calibs(i).VarName & gc(117987)
                    End If
                    ' An ignored step is skipped without an error but is also left out of the
                    ' summary.
                    Continue For
                End If

                'check the variables this step depends on
                If calib.calibs(i).FunctionOf = clCalibrationStep.FunctionOfEnum.logHEEL And Not dcPerfVars_.ContainsKey(gc(77764)) Then
                    err &= gc(117921) & calib.calibs(i).VarName & gc(118054)
                    Continue For
                End If

                If calib.calibs(i).FunctionOf = clCalibrationStep.FunctionOfEnum.TWA And Not dcPerfVars_.ContainsKey(gc(9748)) Then
                    err &= gc(117921) & calib.calibs(i).VarName & gc(118171)
                    Continue For
                End If

                'check the condition formula
                If calib.calibs(i).ConditionFormula <> "" Then
                    BFP = New clBoolFunctionParser
                    vars = Nothing
                    BFP.Formula = calib.calibs(i).ConditionFormula
                    ' CheckFormula returns an empty string when the formula parses; any other text
                    ' is the parse error.
                    Dim errV As String = BFP.CheckFormula
                    If errV <> "" Then
                        err &= gc(118284) & calib.calibs(i).VarName & gc(104174) & errV
                        Continue For
                    End If
                    ' When variables are missing, CheckVariablesExist fills vars with their names,
                    ' which are joined into the message.
                    If Not BFP.CheckVariablesExist(dcPerfVars_.Keys.ToArray, vars) Then
                        err &= gc(117921) & calib.calibs(i).VarName & gc(118377) & Join(vars, gc(6709)) & gc(32993)
                        Continue For
                    Else
                        CalibrationSummary &= gc(12160) & calib.calibs(i).VarName & gc(118450) & calib.calibs(i).ConditionFormula
                    End If
                Else
                    'add to summary
                    CalibrationSummary &= gc(12160) & calib.calibs(i).VarName
                End If

                'check the time range
                If calib.calibs(i).HasTimeFilter Then
                    If bDoTimeFilterCheck Then
                        'check time range
                        'if .dtTo and .dtFrom are both MinValue then both tests return False and therefore no error
                        If (calib.calibs(i).dtTo <> Nothing And calib.calibs(i).dtTo < dtTimeFilterCheck0) Or (calib.calibs(i).dtFrom <> Nothing And calib.calibs(i).dtFrom > dtTimeFilterCheck1) Then
                            err &= gc(117921) & calib.calibs(i).VarName & gc(118463)
                        End If
                    End If
                    'add to summary
                    Dim fmt As String = gc(118544)
                    ' When the check window covers more than one calendar day, the gc(118561)
                    ' format is put in front of the base format, so the summary can tell the days
                    ' apart.
                    If dtTimeFilterCheck0.Date <> dtTimeFilterCheck1.Date Then fmt = gc(118561) & fmt
                    ' The range is added to the summary whether or not bDoTimeFilterCheck is set.
                    CalibrationSummary &= gc(118584) & calib.calibs(i).dtFrom.ToString(fmt) & gc(63226) & calib.calibs(i).dtTo.ToString(fmt) & gc(971)
                End If

            Next

            If calib.Options.RecomputeTWD = True Then CalibrationSummary &= gc(118589)
            Return err = ""
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function


End Class

''' <summary>
''' Holds options for the whole calibration file; only RecomputeTWD is stored now.
''' </summary>
Public Class clCalibrationOptions
    Public RecomputeTWD As Boolean = False

    ''' <summary>
    ''' Reads RecomputeTWD from the gc(118649) attribute of the gc(118624) child. A missing
    ''' attribute or text that CBool rejects leaves the current value in place.
    ''' </summary>
    Public Sub FromXml(ByVal xOp As XElement)
        Try
            If xOp.Elements(gc(118624)).Any Then RecomputeTWD = CBool(xOp.Element(gc(118624)).Attribute(gc(118649)).Value)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the gc(117659) element that clCalibration.FromXmlFile looks for, with the same child
    ''' and attribute names that FromXml reads.
    ''' </summary>
    Public Function ToXml() As XElement
        Dim xEl As XElement = New XElement(gc(117659))
        Dim xElChild As XElement = New XElement(gc(118624))
        xElChild.Add(New XAttribute(gc(118649), RecomputeTWD))
        xEl.Add(xElChild)
        Return xEl
    End Function

End Class

''' <summary>
''' One correction rule for the variable VarName. Values and Corrections are paired x and y points
''' for a linear interpolation line. OperationType tells callers how to apply the result, and a
''' condition formula and time range can limit where it applies.
''' </summary>
Public Class clCalibrationStep
    Public VarName As String
    Public id As Integer = -1

    Public Enum FunctionOfEnum
        TWA = 0
        Itself = 1
        logHEEL = 2
    End Enum

    Public FunctionOf As FunctionOfEnum = FunctionOfEnum.Itself 'apply correction as function of this variable

    ''' <summary>
    ''' Sort key used by clCalibration.ReorderCalibrations; values below 1 are raised to 1 there.
    ''' </summary>
    Public CalcOrder As Integer = 1

    Public Enum OperationTypeEnum
        Add = 0
        Multiply = 1
    End Enum
    Public OperationType As OperationTypeEnum = OperationTypeEnum.Add
    Public Values() As Double = Nothing 'the db value
    Public Corrections() As Double = Nothing 'the db value, this would be a Unit

    ''' <summary>
    ''' Created by Initialize; Eval returns 0 while it is Nothing.
    ''' </summary>
    Dim m_InterpLine As clInterpLine = Nothing

    Public ConditionFormula As String = "" 'apply correction only if this Boolfunction is True
    ''' <summary>
    ''' A value equal to the DateTime default counts as unset; HasTimeFilter and IsInTimeFilter test
    ''' each bound against Nothing for that reason.
    ''' </summary>
    Public dtFrom, dtTo As DateTime
    Dim m_ConditionParser As clBoolFunctionParser = Nothing
    Public Comments As String = ""

    Sub New()

    End Sub

    Function Initialize(ByRef err As String) As Boolean
        ' Builds the interpolator again from the arrays already held, for example after FromXml
        ' has filled them.
        Return Initialize(Values, Corrections, err)
    End Function

    ''' <summary>
    ''' Stores both arrays, builds a linear interpolation line over them and prepares the condition
    ''' parser. The result is the outcome of XYData.
    ''' </summary>
    Function Initialize(ByVal Values_() As Double, ByVal Correction_() As Double, ByRef err As String) As Boolean
        Try
            err = ""
            Values = Values_
            Corrections = Correction_
            If Not IsNothing(Values) AndAlso Not IsNothing(Corrections) AndAlso Values.Length = Corrections.Length Then
            Else
                ' Null or unequal-length arrays leave the Try without a Return, so the function
                ' returns False with err still empty and m_InterpLine unchanged.
                Exit Try
            End If
            m_InterpLine = New clInterpLine(InterpolationTypeEnum.InterpLinear)
            Dim bRet As Boolean = m_InterpLine.XYData(Values, Corrections)
            ' A failed XYData sets err but still lets the condition parser be set up below.
            If Not bRet Then err = gc(118660) + VarName + gc(45950)
            If ConditionFormula <> "" Then
                m_ConditionParser = New clBoolFunctionParser()
                m_ConditionParser.Formula = ConditionFormula
            End If
            Return bRet
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    Function HasCondition() As Boolean
        ' m_ConditionParser is created only by Initialize, so this is False until Initialize has run, even when
        ' a formula is set.
        If IsNothing(m_ConditionParser) OrElse ConditionFormula = "" Then Return False
        Return True
    End Function

    Public ReadOnly Property HasTimeFilter() As Boolean
        Get
            ' True when at least one bound is set; an open bound puts no limit on that side.
            Return (dtFrom <> Nothing) Or (dtTo <> Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Both bounds are inclusive. Example: with only dtTo set, any time up to and including dtTo
    ''' passes.
    ''' </summary>
    Function IsInTimeFilter(ByVal dt As DateTime) As Boolean
        If Not HasTimeFilter Then Return True
        If dtFrom <> Nothing Then
            If dt < dtFrom Then Return False
        End If
        If dtTo <> Nothing Then
            If dt > dtTo Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies each condition variable's value at point iPt from pts into the parser, then evaluates
    ''' the formula.
    ''' </summary>
    Function ConditionCheck(ByVal pts As clDataPoints, ByVal iPt As Integer) As Boolean
        Dim fV As Double
        For i As Integer = 0 To UBound(m_ConditionParser.Variables)
            ' Any condition variable that is NaN at this point makes the condition False. m_ConditionParser must
            ' already exist, so check HasCondition first.
            fV = pts.Value(iPt, m_ConditionParser.Variables(i))
            If Double.IsNaN(fV) Then Return False
            m_ConditionParser.Value(m_ConditionParser.Variables(i)) = fV
        Next
        Return m_ConditionParser.Evaluate("")
    End Function

    ''' <summary>
    ''' Compares the fields that define the correction. CalcOrder, id and Comments are not compared.
    ''' If either step has Values or Corrections set to Nothing, the length access throws and the
    ''' result is False.
    ''' </summary>
    Function EqualTo(ByVal cal As clCalibrationStep) As Boolean
        Try
            If VarName <> cal.VarName Then Return False
            If FunctionOf <> cal.FunctionOf Then Return False
            If OperationType <> cal.OperationType Then Return False
            If Values.Length <> cal.Values.Length Then Return False
            For i As Integer = 0 To UBound(Values)
                If Values(i) <> cal.Values(i) Then Return False
            Next
            If Corrections.Length <> cal.Corrections.Length Then Return False
            For i As Integer = 0 To UBound(Corrections)
                If Corrections(i) <> cal.Corrections(i) Then Return False
            Next
            If ConditionFormula <> cal.ConditionFormula Then Return False
            If dtFrom <> cal.dtFrom Then Return False
            If dtTo <> cal.dtTo Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the interpolated correction for val, or 0 when Initialize has not built the line or
    ''' the interpolator throws.
    ''' </summary>
    Function Eval(ByVal val As Double) As Double
        If IsNothing(m_InterpLine) Then Return 0
        Try
            Return m_InterpLine.Eval(val)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes every field that FromXml reads. Values and Corrections are joined with the same
    ''' separator FromXml splits on, and the formula and comments are encoded with CharCodesToHTML.
    ''' </summary>
    Function ToXml() As XElement
        Dim xElStep As XElement = New XElement(gc(117064))
        xElStep.Add(New XAttribute(gc(118806), VarName))
        xElStep.Add(New XAttribute(gc(118831), FunctionOf.ToString))
        xElStep.Add(New XAttribute(gc(118852), OperationType.ToString))
        xElStep.Add(New XAttribute(gc(118871), CalcOrder.ToString))
        If Not IsNothing(Values) Then
            xElStep.Add(New XAttribute(gc(118890), String.Join(gc(7612), Values)))
        Else
            ' String.Join over an empty array gives an empty string, so a missing array is written
            ' as an empty attribute.
            xElStep.Add(New XAttribute(gc(118890), String.Join(gc(118903), New Double() {})))
        End If
        If Not IsNothing(Corrections) Then
            xElStep.Add(New XAttribute(gc(118910), String.Join(gc(7612), Corrections)))
        Else
            xElStep.Add(New XAttribute(gc(118910), String.Join(gc(118933), New Double() {})))
        End If
        If ConditionFormula <> "" Then xElStep.Add(New XAttribute(gc(118940), modUtilities.CharCodesToHTML(ConditionFormula)))
        ' Unset dates are left out, so FromXml keeps them at the DateTime default.
        If dtFrom <> Nothing Then xElStep.Add(New XAttribute(gc(118959), dtFrom.ToString(gc(11076))))
        If dtTo <> Nothing Then xElStep.Add(New XAttribute(gc(118976), dtTo.ToString(gc(11076))))
        If Comments <> "" Then xElStep.Add(New XAttribute(gc(117158), modUtilities.CharCodesToHTML(Comments)))
        Return xElStep
    End Function

    ''' <summary>
    ''' Missing attributes leave the current field values, except dtFrom and dtTo, which are always
    ''' reset first. Initialize is not called here, so Eval stays at 0 until it is.
    ''' </summary>
    Sub FromXml(ByVal xEl As XElement)
        If xEl.Attributes(gc(118806)).Any Then VarName = xEl.Attributes(gc(118806)).First.Value

        If xEl.Attributes(gc(118831)).Any Then
            Dim s As String = xEl.Attributes(gc(118831)).First.Value
            ' Lower-cased text that matches neither comparison string selects Itself.
            If s.ToLower = gc(118989) Then
                FunctionOf = FunctionOfEnum.TWA
            ElseIf s.ToLower = gc(118996) Then
                FunctionOf = FunctionOfEnum.logHEEL
            Else
                'this defaults to itself
                FunctionOf = FunctionOfEnum.Itself
            End If
        End If

        If xEl.Attributes(gc(118852)).Any Then
            Dim s As String = xEl.Attributes(gc(118852)).First.Value
            ' Any text other than the gc(119011) match, an empty value included, selects Multiply.
            If s.ToLower = gc(119011) Then OperationType = OperationTypeEnum.Add Else OperationType = OperationTypeEnum.Multiply
        End If

        If xEl.Attributes(gc(118871)).Any Then
            Try
                ' Text that CInt rejects leaves CalcOrder at its earlier value.
                CalcOrder = CInt(xEl.Attributes(gc(118871)).First.Value)
            Catch ex As Exception
            End Try
        End If

        If xEl.Attributes(gc(118890)).Any Then
            Try
                Dim sVal() As String = Split(xEl.Attributes(gc(118890)).First.Value, gc(7612))
                ' Corrections are read only when a values attribute exists. Both arrays are sized
                ' from the value count, so extra corrections are dropped. A missing corrections
                ' attribute, or fewer corrections than values, throws before either field is
                ' assigned.
                Dim sCor() As String = Split(xEl.Attributes(gc(118910)).First.Value, gc(7612))
                Dim values_(UBound(sVal)) As Double
                Dim corrections_(UBound(sVal)) As Double
                For i As Integer = 0 To UBound(sVal)
                    values_(i) = CDbl(sVal(i))
                    corrections_(i) = CDbl(sCor(i))
                Next
                Values = values_
                Corrections = corrections_
            Catch ex As Exception
            End Try
        End If

        ' Reverses the CharCodesToHTML encoding that ToXml applies.
        If xEl.Attributes(gc(118940)).Any Then ConditionFormula = modUtilities.HTMLToCharCodes(xEl.Attributes(gc(118940)).First.Value)

        dtFrom = Nothing
        If xEl.Attributes(gc(118959)).Any Then
            Try
                ' An unreadable date leaves the bound unset, because it was reset just above.
                dtFrom = CDate(xEl.Attribute(gc(118959)).Value)
            Catch ex As Exception
            End Try
        End If

        dtTo = Nothing
        If xEl.Attributes(gc(118976)).Any Then
            Try
                dtTo = CDate(xEl.Attribute(gc(118976)).Value)
            Catch ex As Exception
            End Try
        End If

        If xEl.Attributes(gc(117158)).Any Then Comments = modUtilities.HTMLToCharCodes(xEl.Attributes(gc(117158)).First.Value)
    End Sub

    ''' <summary>
    ''' Parses paired text lists into Values and Corrections with the same separator and rules as
    ''' FromXml. An empty values_ or any parse failure leaves both fields unchanged; for example,
    ''' three values and two corrections throw at the third pair.
    ''' </summary>
    Public Sub ValuesAndCorrectionsFromString(ByVal values_ As String, ByVal corrections_ As String)
        Dim values0() As Double = Nothing
        If values_ <> "" Then
            Try
                Dim sSplv() As String = Split(values_, gc(7612))
                Dim sSplc() As String = Split(corrections_, gc(7612))
                values0 = New Double(UBound(sSplv)) {}
                Dim corrections0(UBound(sSplv)) As Double
                For i As Integer = 0 To UBound(sSplv)
                    values0(i) = CDbl(sSplv(i))
                    corrections0(i) = CDbl(sSplc(i))
                Next
                Values = values0
                Corrections = corrections0
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class
End Namespace
