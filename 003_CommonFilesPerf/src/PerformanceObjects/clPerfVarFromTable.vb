' Holds a performance variable defined by tabulated data and turns it into a function of one, two
' or many inputs that can be evaluated. Data come either from a delimited text file through
' LoadDataFromFile, which dispatches on TableType, or from the tab-separated Key:Value string that
' ToText writes and FromText reads back. Clone makes an independent deep copy.
' InitializeInterpolation must run after the data are in place: it builds a 1D line interpolator,
' a 2D linear or radial-basis interpolator, or a least-squares linear fit. Eval1D, Eval2D and
' EvalMultilin then read those private objects and return 0 when the matching one was never built.
' TableType, bIsLinearInterpolation and bBoundaryExtrapolationIsConstant are settings shared by
' loading, serialization and evaluation.
Imports System.IO
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports MathNet.Numerics.Integration
Imports CommonFilesUtil.JalneRel
Imports MathNet.Numerics.Fit
Namespace PerformanceObjects
Public Class clPerfVarFromTable
    ''' <summary>
    ''' Path of the source data file; ToText stores it through modUtilities.CharCodesToHTML and
    ''' FromText restores it with HTMLToCharCodes.
    ''' </summary>
    Public FileName As String = ""
    'this might not be necessary
    Public HardLinkFile As Boolean
    ''' <summary>
    ''' Chooses which loader, interpolator and serialized keys apply; FromText reads it before any
    ''' other key because how the other keys are read depends on it.
    ''' </summary>
    Public TableType As TableTypeEnum = TableTypeEnum.Table1D
    'defines the table type and valid variables to predict
    Public PredictVarNames() As String = Nothing
    'defines the file columns having the var values
    Public PredictVarLabelsInFile() As String = Nothing
    Public OutputVarLabelInFile As String = ""
    ''' <summary>
    ''' Serialized with one entry per predictor: only the first for Table1D, the first two for
    ''' Table2D, all of them for MultiLin.
    ''' </summary>
    Public PredictVarAbs() As Boolean = Nothing

    Public PredictVarMultilinLabelInFile() As String = Nothing
    ''' <summary>
    ''' True selects linear schemes; False selects clInterpLine's LaGrade4 mode for 1D and
    ''' clRadialBasisInterp2D for 2D. ToText writes it as Linear or Mixed.
    ''' </summary>
    Public bIsLinearInterpolation As Boolean = True
    ''' <summary>
    ''' True clamps at the table boundary. False gives linear extrapolation with linear schemes and
    ''' Undetermined with the others. In EvalMultilin it clamps each input instead.
    ''' </summary>
    Public bBoundaryExtrapolationIsConstant As Boolean
    ''' <summary>
    ''' Table1D abscissas, paired index by index with OutputVarValues.
    ''' </summary>
    Public PredictVarValues1D() As Double
    ''' <summary>
    ''' Table2D axes: element 0 holds the X1 values that index the rows of Table2D, element 1 holds
    ''' the X2 values that index its columns.
    ''' </summary>
    Public PredictVarValues2D(1)() As Double
    ''' <summary>
    ''' MultiLin samples stored by column: one array per predictor, each as long as OutputVarValues,
    ''' so sample i is element i of every array.
    ''' </summary>
    Public PredictVarValuesMultilin()() As Double
    ''' <summary>
    ''' Dependent values for Table1D and MultiLin; a Table2D object keeps its values in Table2D
    ''' instead.
    ''' </summary>
    Public OutputVarValues() As Double
    Public Enum TableTypeEnum
        Table1D
        Table2D
        MultiLin
    End Enum

    'only used for table types 2D
    Public Table2D()() As Double


    ''' <summary>
    ''' Builds a deep copy. Every array is reallocated and copied element by element, and the
    ''' private interpolators are duplicated through their own Clone, so the copy can be changed or
    ''' re-initialized without touching this instance.
    ''' </summary>
    Public Function Clone() As clPerfVarFromTable
        Dim newObj As New clPerfVarFromTable
        newObj.FileName = Me.FileName
        newObj.HardLinkFile = Me.HardLinkFile
        newObj.TableType = Me.TableType
        If Not IsNothing(Me.PredictVarNames) Then
            ReDim newObj.PredictVarNames(UBound(Me.PredictVarNames))
            Array.Copy(Me.PredictVarNames, newObj.PredictVarNames, Me.PredictVarNames.Length)
        End If
        If Not IsNothing(Me.PredictVarAbs) Then
            ReDim newObj.PredictVarAbs(UBound(Me.PredictVarAbs))
            Array.Copy(Me.PredictVarAbs, newObj.PredictVarAbs, Me.PredictVarAbs.Length)
        End If
        If Not IsNothing(Me.PredictVarLabelsInFile) Then
            ReDim newObj.PredictVarLabelsInFile(UBound(Me.PredictVarLabelsInFile))
            Array.Copy(Me.PredictVarLabelsInFile, newObj.PredictVarLabelsInFile, Me.PredictVarLabelsInFile.Length)
        End If
        newObj.OutputVarLabelInFile = Me.OutputVarLabelInFile
        newObj.bIsLinearInterpolation = Me.bIsLinearInterpolation
        newObj.bBoundaryExtrapolationIsConstant = Me.bBoundaryExtrapolationIsConstant
        If Not IsNothing(Me.PredictVarValues1D) Then
            ReDim newObj.PredictVarValues1D(UBound(Me.PredictVarValues1D))
            Array.Copy(Me.PredictVarValues1D, newObj.PredictVarValues1D, Me.PredictVarValues1D.Length)
        End If
        If Not IsNothing(Me.PredictVarValues2D) Then
            ReDim newObj.PredictVarValues2D(1)
            ' The 2D axes are copied only when the first axis exists, and both inner arrays are
            ' then read.
            If Not IsNothing(Me.PredictVarValues2D(0)) Then

                For ind = 0 To 1
                    ReDim newObj.PredictVarValues2D(ind)(UBound(Me.PredictVarValues2D(ind)))
                    Array.Copy(Me.PredictVarValues2D(ind), newObj.PredictVarValues2D(ind), Me.PredictVarValues2D(ind).Length)
                Next
            End If
        End If
        If Not IsNothing(Me.PredictVarValuesMultilin) Then
            ReDim newObj.PredictVarValuesMultilin(UBound(Me.PredictVarValuesMultilin))
            ' The predictor columns are copied only when the first one exists; each column keeps
            ' its own length.
            If Not IsNothing(Me.PredictVarValuesMultilin(0)) Then
                For j = 0 To UBound(Me.PredictVarValuesMultilin)
                    ReDim newObj.PredictVarValuesMultilin(j)(UBound(Me.PredictVarValuesMultilin(j)))
                    Array.Copy(Me.PredictVarValuesMultilin(j), newObj.PredictVarValuesMultilin(j), Me.PredictVarValuesMultilin(j).Length)
                Next
            End If
        End If
        If Not IsNothing(Me.OutputVarValues) Then
            ReDim newObj.OutputVarValues(UBound(Me.OutputVarValues))
            Array.Copy(Me.OutputVarValues, newObj.OutputVarValues, Me.OutputVarValues.Length)
        End If
        If Not IsNothing(Me.Table2D) Then
            ReDim newObj.Table2D(UBound(Me.Table2D))
            For x = 0 To UBound(Me.Table2D)
                ReDim newObj.Table2D(x)(UBound(Me.Table2D(x)))
                Array.Copy(Me.Table2D(x), newObj.Table2D(x), Me.Table2D(x).Length)
            Next
        End If
        If Not IsNothing(InterpolationLine) Then
            newObj.InterpolationLine = Me.InterpolationLine.Clone
        End If
        If Not IsNothing(InterpolationRadBas2D) Then
            newObj.InterpolationRadBas2D = Me.InterpolationRadBas2D.Clone
        End If
        If Not IsNothing(InterpolationLinear2D) Then
            newObj.InterpolationLinear2D = Me.InterpolationLinear2D.Clone
        End If
        ' The fitted coefficients are copied too, so a clone of a fitted MultiLin object can call
        ' EvalMultilin without fitting again.
        If Not IsNothing(par) Then
            ReDim newObj.par(UBound(Me.par))
            Array.Copy(Me.par, newObj.par, Me.par.Length)
        End If

        Return newObj
    End Function

    ''' <summary>
    ''' Writes tab-separated Key:Value pairs, with arrays as comma lists. Example: a 1D table with X
    ''' 0,2 and Y 1,5 gives TableType:Table1D, PredictVarName0, PredictVarAbs0,
    ''' PredictVarValues1D:0,2 and OutputVarValues:1,5, followed by the Interpolation,
    ''' Extrapolation, FileName and HardLinkFile pairs that every output ends with.
    ''' </summary>
    Public Function ToText() As String
        ToText = "TableType:" & Me.TableType.ToString
        If Not IsNothing(Me.PredictVarNames) Then
            For j = 0 To UBound(Me.PredictVarNames)
                ToText = ToText & vbTab & "PredictVarName" & j & ":" & Me.PredictVarNames(j)
                ' Table1D writes only index 0 and Table2D writes indices 0 and 1; MultiLin writes
                ' every entry.
                If Me.TableType = TableTypeEnum.Table1D And j = 0 Then
                    Exit For
                ElseIf Me.TableType = TableTypeEnum.Table2D And j = 1 Then
                    Exit For
                End If
            Next
        End If
        If Not IsNothing(Me.PredictVarAbs) Then
            For j = 0 To UBound(Me.PredictVarAbs)
                ToText = ToText & vbTab & "PredictVarAbs" & j & ":" & Me.PredictVarAbs(j).ToString
                If Me.TableType = TableTypeEnum.Table1D And j = 0 Then
                    Exit For
                ElseIf Me.TableType = TableTypeEnum.Table2D And j = 1 Then
                    Exit For
                End If
            Next
        End If
        If Me.TableType = TableTypeEnum.Table1D Then
            If Not HardLinkFile Then
                If Not IsNothing(Me.PredictVarValues1D) Then
                    ToText = ToText & vbTab & "PredictVarValues1D:" & String.Join(",", Me.PredictVarValues1D)
                End If
                If Not IsNothing(Me.OutputVarValues) Then
                    ToText = ToText & vbTab & "OutputVarValues:" & String.Join(",", Me.OutputVarValues)
                End If
            End If
        ElseIf Me.TableType = TableTypeEnum.Table2D Then

            If Not HardLinkFile Then
                If Not IsNothing(Me.PredictVarValues2D) AndAlso Me.PredictVarValues2D.Length >= 2 Then
                    ToText = ToText & vbTab & "PredictVarValues0:" & String.Join(",", Me.PredictVarValues2D(0))
                    ToText = ToText & vbTab & "PredictVarValues1:" & String.Join(",", Me.PredictVarValues2D(1))
                End If
                ' Rows of Table2D are joined with line feeds inside a single tab field, and
                ' FromText splits them back on vbLf.
                Dim sTable2D As String = ""
                If Not IsNothing(Me.Table2D) Then
                    For j = 0 To UBound(Me.Table2D)
                        If Not IsNothing(Me.Table2D(j)) Then
                            For j1 = 0 To UBound(Me.Table2D(j))
                                If Not IsNothing(Me.Table2D(j)(j1)) Then
                                    sTable2D &= CStr(Me.Table2D(j)(j1))
                                End If
                                If j1 < UBound(Me.Table2D(j)) Then sTable2D &= ","
                            Next
                            If j < UBound(Me.Table2D) Then
                                sTable2D &= vbLf
                            End If
                        End If
                    Next
                    If sTable2D <> "" Then
                        ToText = ToText & vbTab & "Table2D:" & sTable2D
                    End If
                End If
            End If
        ElseIf Me.TableType = TableTypeEnum.MultiLin Then
            If Not IsNothing(Me.PredictVarValuesMultilin) Then
                If Not HardLinkFile Then
                    For j = 0 To UBound(PredictVarValuesMultilin)
                        ToText = ToText & vbTab & "PredictVarValuesMultilin" & CStr(j) & ":" & String.Join(",", PredictVarValuesMultilin(j))
                    Next
                End If

                ' OutputVarValues is written for MultiLin even when HardLinkFile is set, unlike
                ' the predictor columns above.
                If Not IsNothing(Me.OutputVarValues) Then
                    ToText = ToText & vbTab & "OutputVarValues:" & String.Join(",", Me.OutputVarValues)
                End If
            End If
            ' The predictor column labels go under the PredictVarMultilinLabelInFile key, which
            ' FromText maps back into PredictVarLabelsInFile.
            If Not IsNothing(PredictVarLabelsInFile) Then
                ToText = ToText & vbTab & "PredictVarMultilinLabelInFile:" & String.Join(",", PredictVarLabelsInFile)
            End If
            ToText = ToText & vbTab & "OutputVarLabelInFile:" & OutputVarLabelInFile
        End If
        ' FromText reads any interpolation value other than Linear as non-linear, and any
        ' extrapolation value other than Constant as non-constant.
        ToText = ToText & vbTab & "Interpolation:" & IIf(bIsLinearInterpolation, "Linear", "Mixed")
        ToText = ToText & vbTab & "Extrapolation:" & IIf(bBoundaryExtrapolationIsConstant, "Constant", "Interpolation")
        ' FromText drops any pair that does not split into exactly two parts on ':', and it
        ' decodes this value with HTMLToCharCodes.
        ToText = ToText & vbTab & "FileName:" & modUtilities.CharCodesToHTML(FileName)
        ToText = ToText & vbTab & "HardLinkFile:" & HardLinkFile.ToString
        Return ToText
    End Function
    ''' <summary>
    ''' Parses a ToText string into this object and returns True, or returns False with the message
    ''' in err. It makes two passes over the tab-separated pairs: the first only finds TableType,
    ''' and the second reads every other key for that type. A number that fails to parse is left as
    ''' 0, but a bad Table2D cell or arrays of mismatched length make the whole call fail.
    ''' </summary>
    Public Function FromText(val As String, ByRef err As String) As Boolean
        Try
            err = ""
            If val = "" Then
                Throw New Exception("There is no string to decode a clPerfVarFromTable object")
            End If
            Dim vals() As String = Split(val, vbTab)
            ' At least five pairs are required; ToText always writes TableType plus the four
            ' closing setting pairs.
            If IsNothing(vals) OrElse vals.Length < 5 Then
                Throw New Exception("The string to decode a clPerfVarFromTable object is to short")
            End If

            For j = 0 To UBound(vals)
                Dim keyVal() As String = Split(vals(j), ":")
                ' A pair that does not split into exactly a key and a value on ':' is ignored.
                If IsNothing(keyVal) OrElse keyVal.Length <> 2 Then Continue For
                If keyVal(0).ToLower = "tabletype" Then
                    ' An unrecognized type name leaves the default Table1D, and the search stops
                    ' at the first TableType pair.
                    Me.TableType = clPerfVarFromTable.TableTypeEnum.Table1D
                    For Each e As clPerfVarFromTable.TableTypeEnum In [Enum].GetValues(GetType(clPerfVarFromTable.TableTypeEnum))
                        If e.ToString.ToLower = keyVal(1).ToLower Then
                            Me.TableType = e
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            For j = 0 To UBound(vals)
                Dim keyVal() As String = Split(vals(j), ":")
                If IsNothing(keyVal) OrElse keyVal.Length <> 2 Then Continue For
                ' TableType was read in the first pass, so the second pass skips it.
                If Not keyVal(0).ToLower.StartsWith("tabletype") Then
                    If keyVal(0).ToLower.StartsWith("predictvarname") Then
                        Dim iind As Integer
                        Try
                            ' The index is the key text after the prefix; if CInt cannot convert
                            ' it, the catch below skips the pair.
                            iind = CInt(keyVal(0).ToLower.Replace("predictvarname", ""))
                            ' Indices the table type does not use are ignored: only 0 for Table1D,
                            ' 0 and 1 for Table2D, any index for MultiLin.
                            If Me.TableType = TableTypeEnum.Table1D And iind <> 0 Then
                                Continue For
                            ElseIf Me.TableType = TableTypeEnum.Table2D And iind > 1 Then
                                Continue For
                            End If
                            ' ReDim Preserve sizes the array to this index, so pairs must arrive
                            ' in ascending index order, as ToText writes them; a lower index after
                            ' a higher one shrinks the array.
                            ReDim Preserve Me.PredictVarNames(iind)
                            Me.PredictVarNames(iind) = keyVal(1)
                        Catch ex As Exception
                            Debugger.Break()
                        End Try
                    ElseIf keyVal(0).ToLower.StartsWith("predictvarabs") Then
                        Dim iind As Integer
                        Try
                            iind = CInt(keyVal(0).ToLower.Replace("predictvarabs", ""))
                            If Me.TableType = TableTypeEnum.Table1D And iind <> 0 Then
                                Continue For
                            ElseIf Me.TableType = TableTypeEnum.Table2D And iind > 1 Then
                                Continue For
                            End If
                            ReDim Preserve Me.PredictVarAbs(iind)
                            ' Any value other than true, in any letter case, reads as False.
                            Me.PredictVarAbs(iind) = keyVal(1).ToLower = "true"
                        Catch ex As Exception
                            Debugger.Break()
                        End Try
                    ElseIf keyVal(0).ToLower.StartsWith("predictvarvalues") Then
                        Dim iind As Integer
                        Try
                            ' The text after the prefix is converted to the axis or predictor
                            ' index; if the conversion fails, the outer catch skips the pair.
                            iind = CInt(keyVal(0).ToLower.Replace("predictvarvalues", ""))
                            If Me.TableType = TableTypeEnum.Table1D Then
                                If iind <> 0 Then Continue For
                                Dim svals() As String = Split(keyVal(1), ",")
                                ' Each comma field becomes one value; a field CDbl rejects keeps 0
                                ' or its preserved value instead of failing the load.
                                ReDim Preserve Me.PredictVarValues1D(UBound(svals))
                                For k = 0 To UBound(svals)
                                    Try
                                        Me.PredictVarValues1D(k) = CDbl(svals(k))
                                    Catch ex As Exception
                                        'do nothing
                                    End Try
                                Next
                            ElseIf Me.TableType = TableTypeEnum.Table2D Then
                                If iind > 1 Then Continue For
                                ' The outer array is resized to hold this axis index before the
                                ' inner array is rebuilt without Preserve.
                                ReDim Preserve Me.PredictVarValues2D(iind)
                                Dim svals() As String = Split(keyVal(1), ",")
                                ReDim Me.PredictVarValues2D(iind)(UBound(svals))
                                For k = 0 To UBound(svals)
                                    Try
                                        Me.PredictVarValues2D(iind)(k) = CDbl(svals(k))
                                    Catch ex As Exception
                                        'do nothing
                                    End Try
                                Next
                            ElseIf Me.TableType = TableTypeEnum.MultiLin Then
                                ReDim Preserve Me.PredictVarValuesMultilin(iind)
                                Dim svals() As String = Split(keyVal(1), ",")
                                ReDim Me.PredictVarValuesMultilin(iind)(UBound(svals))
                                For k = 0 To UBound(svals)
                                    Try
                                        Me.PredictVarValuesMultilin(iind)(k) = CDbl(svals(k))
                                    Catch ex As Exception
                                        'do nothing
                                    End Try
                                Next
                            End If
                        Catch ex As Exception
                            Debugger.Break()
                        End Try
                    Else
                        ' The remaining keys must match exactly, ignoring case; unknown keys fall
                        ' to Case Else and are ignored.
                        Select Case keyVal(0).ToLower
                            Case "filename"
                                Me.FileName = modUtilities.HTMLToCharCodes(keyVal(1))
                            Case "hardlinkfile"
                                ' CBool accepts the True/False text ToText writes; other text
                                ' throws, and the outer catch makes the whole call fail.
                                Me.HardLinkFile = CBool(keyVal(1))
                            Case "interpolation"
                                If keyVal(1).ToLower = "linear" Then
                                    Me.bIsLinearInterpolation = True
                                Else
                                    Me.bIsLinearInterpolation = False
                                End If
                            Case "extrapolation"
                                If keyVal(1).ToLower = "constant" Then
                                    Me.bBoundaryExtrapolationIsConstant = True
                                Else
                                    Me.bBoundaryExtrapolationIsConstant = False
                                End If
                            Case "predictvarmultilinlabelinfile"
                                ' The labels are read only for MultiLin, the only type whose
                                ' loader uses them.
                                If Me.TableType = TableTypeEnum.MultiLin Then
                                    Try
                                        Me.PredictVarLabelsInFile = Split(keyVal(1), ",")
                                    Catch ex As Exception
                                        'do nothing
                                    End Try
                                End If
                            Case "outputvarlabelinfile"
                                If Me.TableType = TableTypeEnum.MultiLin Then
                                    Try
                                        Me.OutputVarLabelInFile = keyVal(1)
                                    Catch ex As Exception
                                        'do nothing
                                    End Try
                                End If
                            Case "outputvarvalues"
                                ' Table2D has no OutputVarValues; its values come from the Table2D
                                ' key.
                                If Me.TableType = TableTypeEnum.Table1D Or Me.TableType = TableTypeEnum.MultiLin Then
                                    Dim svals() As String = Split(keyVal(1), ",")
                                    ReDim Preserve Me.OutputVarValues(UBound(svals))
                                    For k = 0 To UBound(svals)
                                        Try
                                            Me.OutputVarValues(k) = CDbl(svals(k))
                                        Catch ex As Exception
                                            'do nothing
                                        End Try
                                    Next
                                End If
                            Case "table2d"
                                Try
                                    ' Rows are separated by line feeds and cells by commas, as
                                    ' ToText writes them. Unlike the other arrays, a single
                                    ' non-numeric cell rejects the whole string.
                                    Dim rows() As String = Split(keyVal(1), vbLf)
                                    ReDim Me.Table2D(UBound(rows))
                                    For j2 = 0 To UBound(rows)
                                        Dim cols() As String = Split(rows(j2), ",")
                                        ReDim Preserve Me.Table2D(j2)(UBound(cols))
                                        For j3 = 0 To UBound(cols)
                                            If Not modUtilities.IsNumeric(cols(j3)) Then Throw New Exception("Invalid numerical value in Table2D at rowindex:" & CStr(j2) & ", columnindex:" & CStr(j3))
                                            Me.Table2D(j2)(j3) = CDbl(cols(j3))
                                        Next
                                    Next
                                Catch ex As Exception
                                    ' The message naming the row and column is replaced by this
                                    ' generic one before it reaches err.
                                    Throw New Exception("Invalid table 2D format")
                                End Try
                            Case Else

                        End Select
                    End If
                End If
            Next
            ' With the data inline, the arrays must agree. For Table1D and MultiLin,
            ' OutputVarValues must match the predictor length. For Table2D, the row count must
            ' equal the X1 count and the first row's length the X2 count. A missing predictor
            ' array also throws here and is reported through err.
            If Not Me.HardLinkFile Then
                Select Case Me.TableType
                    Case TableTypeEnum.Table1D
                        'verify validity of the arrays
                        If IsNothing(Me.OutputVarValues) OrElse Me.OutputVarValues.Length <> Me.PredictVarValues1D.Length Then
                            Throw New Exception("OutputVarValues length does not agree with the other var lengths")
                        End If
                    Case TableTypeEnum.Table2D
                        If IsNothing(Me.Table2D) OrElse Me.Table2D.Length <> Me.PredictVarValues2D(0).Length OrElse Me.Table2D(0).Length <> Me.PredictVarValues2D(1).Length Then
                            Throw New Exception("Table2D length does not agree with the PredictVarValues lengths")
                        End If
                    Case TableTypeEnum.MultiLin
                        If IsNothing(Me.OutputVarValues) OrElse Me.OutputVarValues.Length <> Me.PredictVarValuesMultilin(0).Length Then
                            Throw New Exception("OutputVarValues length does not agree with the other var lengths")
                        End If
                End Select
            End If

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Dispatches on TableType, and every type other than Table1D and Table2D goes to the MultiLin
    ''' loader. Each loader rebuilds its arrays and reports failure through err and a False result.
    ''' </summary>
    Public Function LoadDataFromFile(filename As String, ByRef err As String) As Boolean
        Select Case TableType
            Case TableTypeEnum.Table1D
                Return LoadDataFromFile1D(filename, err)
            Case TableTypeEnum.Table2D
                Return LoadDataFromFile2D(filename, err)
            Case Else
                Return LoadDataFromFileMultilin(filename, err)
        End Select
    End Function
    ''' <summary>
    ''' Reads a two-column delimited file: a header line, then X,Y pairs. The separator comes from
    ''' modUtilities.GetFieldSeparator, and lines are split on line feeds.
    ''' </summary>
    Private Function LoadDataFromFile1D(filename As String, ByRef err As String) As Boolean
        Try
            err = ""
            Dim sdatFile As String = My.Computer.FileSystem.ReadAllText(filename)
            If IsNothing(sdatFile) OrElse sdatFile = "" Then
                Throw New Exception("File is empty")
            End If
            Dim sdat() As String = Split(sdatFile, vbLf)
            If IsNothing(sdat) OrElse sdat.Length < 2 Then
                Throw New Exception("File must have more than one line. Label line and data line(s)")
            End If

            Dim sep As String = modUtilities.GetFieldSeparator(filename, err)
            If err <> "" Then
                Throw New Exception("SepVal extraction error:" & err)
            End If
            Dim stitles() As String = Split(sdat(0), sep)
            Dim sdata() As String = Split(sdat(1), sep)

            If IsNothing(stitles) OrElse IsNothing(sdata) OrElse stitles.Length <> sdata.Length Then
                Throw New Exception("File titles and data do not match in lenght")
            End If
            If stitles.Length <> 2 Then
                Throw New Exception("There must be 2 fields: The first one is the independient variable and the second one is the function to be interpolated")
            End If
            If Not modUtilities.IsNumeric(sdata(0)) Or Not modUtilities.IsNumeric(sdata(1)) Then
                Throw New Exception("The first sdat line must contain numeric values")
            End If

            ' X values are rebuilt from scratch. OutputVarValues is not cleared, but each ReDim
            ' Preserve below resizes it to match, so older values are overwritten or cut off.
            PredictVarValues1D = Nothing

            For j = 0 To UBound(sdat)
                Dim sdat1() As String = Split(sdat(j), sep)
                ' Lines with fewer than two fields, such as an empty last line, are skipped.
                If IsNothing(sdat1) OrElse sdat1.Length < 2 Then Continue For
                If Not modUtilities.IsNumeric(sdat1(0)) OrElse Not modUtilities.IsNumeric(sdat1(1)) Then
                    ' A non-numeric pair is skipped only on the header line; on any later line it
                    ' ends the data block.
                    If j = 0 Then Continue For
                    Exit For
                End If
                If IsNothing(Me.PredictVarValues1D) Then
                    ReDim Me.PredictVarValues1D(0)
                Else
                    ' Both arrays grow by one per accepted line. Example: lines x;y, 0;1, 2;5 and
                    ' an empty last line give PredictVarValues1D = 0,2 and OutputVarValues = 1,5.
                    ReDim Preserve Me.PredictVarValues1D(Me.PredictVarValues1D.Length)
                End If
                Me.PredictVarValues1D(UBound(Me.PredictVarValues1D)) = CDbl(sdat1(0))
                ReDim Preserve Me.OutputVarValues(UBound(Me.PredictVarValues1D))
                Me.OutputVarValues(UBound(Me.OutputVarValues)) = CDbl(sdat1(1))
            Next
            ' Fewer than two data points are rejected.
            If IsNothing(Me.OutputVarValues) OrElse Me.OutputVarValues.Length < 2 Then Throw New Exception("File must have at least two numeric rows")

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads a grid file. The first line with a numeric second field holds the X2 axis in fields 1
    ''' onward, and each line after it holds an X1 value in field 0 followed by the table values for
    ''' that X1.
    ''' </summary>
    Private Function LoadDataFromFile2D(filename As String, ByRef err As String) As Boolean
        Try
            err = ""
            Dim sdatFile As String = My.Computer.FileSystem.ReadAllText(filename)
            If IsNothing(sdatFile) OrElse sdatFile = "" Then
                Throw New Exception("File is empty")
            End If

            Dim sdat() As String = Split(sdatFile, vbLf)
            If IsNothing(sdat) OrElse sdat.Length < 2 Then
                Throw New Exception("File must have more than one line. Label line and data line(s)")
            End If

            Dim sep As String = modUtilities.GetFieldSeparator(filename, err)
            If err <> "" Then
                Throw New Exception("SepVal extraction error:" & err)
            End If
            Dim namecolind As Integer = 0
            Dim sdat1() As String = Split(sdat(1), sep)
            Dim sdat2() As String = Split(sdat(2), sep)


            If IsNothing(sdat1) OrElse IsNothing(sdat2) OrElse sdat1.Length <> sdat2.Length Then
                Throw New Exception("File titles and data do not match in lenght")
            End If
            If sdat1.Length < 3 Then
                Throw New Exception("There must be 3 fields: The first one is the independient variable Y and the following ones are the table X-dependent variable columns")
            End If

            If Not modUtilities.IsNumeric(sdat1(1)) Or Not modUtilities.IsNumeric(sdat1(2)) Then
                Throw New Exception("The first sdat line must contain numeric values")
            End If
            If Not modUtilities.IsNumeric(sdat2(0)) Or Not modUtilities.IsNumeric(sdat2(1)) Then
                Throw New Exception("The second line must contain numeric values")
            End If
            ' namecolind is the smallest field count a line must have to be accepted as the axis
            ' line.
            namecolind = sdat2.Length - 1
            Dim frowstart As Integer = 0
            Dim sdat34() As String = Split(sdat(frowstart), sep)
            Do While frowstart <= UBound(sdat) AndAlso (IsNothing(sdat34) OrElse sdat34.Length < namecolind OrElse Not modUtilities.IsNumeric(sdat34(1)))
                frowstart += 1
                If frowstart <= UBound(sdat) Then
                    sdat34 = Split(sdat(frowstart), sep)
                End If
            Loop
            ' The axis line must not be the last line, because the X1 rows follow it.
            If frowstart >= UBound(sdat) Then
                Throw New Exception("Lack of data")
            End If

            ' Field 0 of the axis line is ignored; fields 1 onward become X2.
            ReDim Me.PredictVarValues2D(1)(UBound(sdat34) - 1)
            For j1 = 1 To UBound(sdat34)
                Me.PredictVarValues2D(1)(j1 - 1) = CDbl(sdat34(j1))
            Next

            Dim frowstartvalues22 As Integer = frowstart + 1
            Dim cnt As Integer = -1
            ' X1 is sized to the line count first and trimmed below to the rows actually read.
            ReDim Me.PredictVarValues2D(0)(UBound(sdat))
            For j = frowstartvalues22 To UBound(sdat)
                sdat34 = Split(sdat(j), sep)
                ' The X1 block ends at the first line whose first field is empty or non-numeric.
                If sdat34(0) = "" Then
                    Exit For
                ElseIf Not modUtilities.IsNumeric(sdat34(0)) Then
                    Exit For
                End If
                cnt += 1
                Me.PredictVarValues2D(0)(cnt) = CDbl(sdat34(0))

            Next
            ' cnt is the last filled index, so this requires at least two X1 rows; in the example
            ' cnt is 1 and X1 = 1,2.
            If cnt <= 0 Then Throw New Exception("Lack of data")
            ReDim Preserve Me.PredictVarValues2D(0)(cnt)

            ' Table2D(i)(k) is the value at X1(i) and X2(k), taken from field k+1 of the i-th line
            ' after the axis line; the example gives Table2D = {5,6,7},{8,9,10}.
            ReDim Me.Table2D(UBound(Me.PredictVarValues2D(0)))
            For j1 = 0 To UBound(Me.PredictVarValues2D(0))
                ReDim Me.Table2D(j1)(UBound(Me.PredictVarValues2D(1)))
                sdat34 = Split(sdat(frowstartvalues22 + j1), sep)

                For j2 = 1 To UBound(Me.PredictVarValues2D(1)) + 1
                    Me.Table2D(j1)(j2 - 1) = CDbl(sdat34(j2))
                Next
            Next

            'verify data continuity
            If IsNothing(Me.Table2D) OrElse Me.Table2D.Length < 2 Then Throw New Exception("File must have at least two numeric rows")
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads a tab-separated file whose first line holds column labels. It finds the columns named
    ''' by PredictVarLabelsInFile and OutputVarLabelInFile, in any order, and stores each later line
    ''' as one sample.
    ''' </summary>
    Private Function LoadDataFromFileMultilin(filename As String, ByRef err As String) As Boolean
        Try
            err = ""
            ' All labels must be set before loading; a missing or empty one stops the load.
            If IsNothing(Me.PredictVarLabelsInFile) Then
                Throw New Exception("PredictVarLabelsInFile and OutputVarLabelInFile need to be set")
            End If
            For j = 0 To UBound(PredictVarLabelsInFile)
                If Me.PredictVarLabelsInFile(j) = "" Then
                    Throw New Exception("PredictVarLabelsInFile and OutputVarLabelInFile need to be set")
                End If
            Next
            If Me.OutputVarLabelInFile = "" Then Throw New Exception("PredictVarLabelsInFile and OutputVarLabelInFile need to be set")

            Dim sdatFile As String = My.Computer.FileSystem.ReadAllText(filename)
            If IsNothing(sdatFile) OrElse sdatFile = "" Then
                Throw New Exception("File is empty")
            End If

            Dim sdat() As String = Split(sdatFile, vbLf)
            If IsNothing(sdat) OrElse sdat.Length < 2 Then
                Throw New Exception("File must have more than one line. Label line and data line(s)")
            End If

            ' This loader always splits on tab, unlike the 1D and 2D loaders, which ask
            ' modUtilities.GetFieldSeparator.
            Dim sep As String = vbTab
            If err <> "" Then
                Throw New Exception("SepVal extraction error:" & err)
            End If
            Dim stitles() As String = Split(sdat(0), sep)
            If stitles.Length < Me.PredictVarLabelsInFile.Length + 1 Then
                Throw New Exception("First line must have all the independent and dependent predict variables")
            End If

            ' order(j) is the file column of predictor j, taken from the first column with exactly
            ' that label; order1 does the same for the output.
            Dim order(UBound(Me.PredictVarLabelsInFile)) As Integer
            For j = 0 To UBound(Me.PredictVarLabelsInFile)
                If Not stitles.Contains(Me.PredictVarLabelsInFile(j)) Then Throw New Exception("VariableFileNames must contain PredictFileName:(" & Me.PredictVarLabelsInFile(j) & ")")
                order(j) = Array.IndexOf(stitles, Me.PredictVarLabelsInFile(j))
            Next
            If Not stitles.Contains(Me.OutputVarLabelInFile) Then Throw New Exception("VariableFileNames must contain PredictFileName:(" & Me.OutputVarLabelInFile & ")")
            Dim order1 As Integer = Array.IndexOf(stitles, Me.OutputVarLabelInFile)

            ' Arrays are sized to the number of lines after the header, whether or not every line
            ' holds data.
            ReDim Me.PredictVarValuesMultilin(UBound(order))
            For j1 = 0 To UBound(order)
                ReDim Me.PredictVarValuesMultilin(j1)(UBound(sdat) - 1)
            Next
            ReDim Me.OutputVarValues(UBound(sdat) - 1)
            For j = 0 To UBound(sdat) - 1
                Try
                    Dim sdat1() As String = Split(sdat(j + 1), sep)
                    If sdat1.Length < Me.PredictVarLabelsInFile.Length + 1 Then Continue For
                    For j1 = 0 To UBound(order)
                        If sdat1(order(j1)) <> "" Then
                            If modUtilities.IsNumeric(sdat1(order(j1))) Then
                                Me.PredictVarValuesMultilin(j1)(j) = CDbl(sdat1(order(j1)))
                            End If
                        End If
                    Next
                    If sdat1(order1) <> "" AndAlso modUtilities.IsNumeric(sdat1(order1)) Then
                        Me.OutputVarValues(j) = CDbl(sdat1(order1))
                    End If
                Catch ex As Exception
                    ' A failure in any row is rethrown with a "line " prefix and reaches err
                    ' through the outer catch.
                    Throw New Exception("line " & ex.Message)
                End Try
            Next

            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Built by InitializeInterpolation for the matching table type, read by the Eval methods, and
    ''' copied by Clone.
    ''' </summary>
    Private InterpolationLine As clInterpLine = Nothing
    Private InterpolationRadBas2D As clRadialBasisInterp2D = Nothing
    Private InterpolationLinear2D As clLinearInterp2D = Nothing
    ''' <summary>
    ''' MultiLin fit coefficients: par(0) is the intercept and par(k+1) multiplies predictor k.
    ''' </summary>
    Private par() As Double = Nothing

    ''' <summary>
    ''' Builds the evaluator for the current TableType from the loaded arrays. It must run after
    ''' FromText or LoadDataFromFile, and the Eval methods see only what it built, so later changes
    ''' to data or settings need another call.
    ''' </summary>
    Public Function InitializeInterpolation(ByRef err As String) As Boolean
        Try
            err = ""
            If Me.TableType = TableTypeEnum.Table1D Then
                If Me.bIsLinearInterpolation Then
                    ' Linear interpolation extrapolates linearly unless constant boundaries are
                    ' requested.
                    InterpolationLine = New clInterpLine(InterpolationTypeEnum.LinInterp, IIf(Me.bBoundaryExtrapolationIsConstant, ExtrapolationTypeEnum.Constant, ExtrapolationTypeEnum.LinExtrapolation))
                Else
                    ' The LaGrade4 mode uses Undetermined extrapolation when boundaries are not
                    ' constant.
                    InterpolationLine = New clInterpLine(InterpolationTypeEnum.LaGrade4, IIf(Me.bBoundaryExtrapolationIsConstant, ExtrapolationTypeEnum.Constant, ExtrapolationTypeEnum.Undetermined))
                End If
                InterpolationLine.XYData(Me.PredictVarValues1D, Me.OutputVarValues)
            ElseIf Me.TableType = TableTypeEnum.Table2D Then
                If Me.bIsLinearInterpolation Then
                    Me.InterpolationLinear2D = New clLinearInterp2D
                    ' For 2D, the success flag and err from the interpolator's XYZData are
                    ' returned directly.
                    Return Me.InterpolationLinear2D.XYZData(Me.PredictVarValues2D(0), Me.PredictVarValues2D(1), Me.Table2D, IIf(Me.bBoundaryExtrapolationIsConstant, ExtrapolationTypeEnum.Constant, ExtrapolationTypeEnum.LinExtrapolation), err)
                Else
                    Me.InterpolationRadBas2D = New clRadialBasisInterp2D
                    Return Me.InterpolationRadBas2D.XYZData(Me.PredictVarValues2D(0), Me.PredictVarValues2D(1), Me.Table2D, IIf(Me.bBoundaryExtrapolationIsConstant, ExtrapolationTypeEnum.Constant, ExtrapolationTypeEnum.Undetermined), err)
                End If
            ElseIf Me.TableType = TableTypeEnum.MultiLin Then
                ' Transposes the column-wise samples into one row per sample, values(i)(k) =
                ' predictor k of sample i, the layout Fit.MultiDim takes.
                Dim values(UBound(Me.PredictVarValuesMultilin(0)))() As Double
                For j = 0 To UBound(Me.PredictVarValuesMultilin(0))
                    ReDim values(j)(UBound(Me.PredictVarValuesMultilin))
                    For k = 0 To UBound(Me.PredictVarValuesMultilin)
                        values(j)(k) = Me.PredictVarValuesMultilin(k)(j)
                    Next
                Next

                ' Least-squares linear fit with intercept, solved by QR. With two predictors, par
                ' holds three numbers: the intercept, then one slope per predictor.
                par = MathNet.Numerics.Fit.MultiDim(values, Me.OutputVarValues, True, MathNet.Numerics.LinearRegression.DirectRegressionMethod.QR)
            End If
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 for a Table2D object or when the line interpolator was never built; otherwise
    ''' passes X to it.
    ''' </summary>
    Public Function Eval1D(X As Double) As Double
        If Me.TableType = TableTypeEnum.Table2D OrElse IsNothing(InterpolationLine) Then Return 0
        Return Me.InterpolationLine.Eval(X)
    End Function

    Public Function Eval2D(X1 As Double, X2 As Double) As Double
        ' Returns 0 for Table1D, and also when the interpolator chosen by bIsLinearInterpolation
        ' was never built.
        If Me.TableType = TableTypeEnum.Table1D Then Return 0
        If bIsLinearInterpolation Then
            If IsNothing(InterpolationLinear2D) Then Return 0
            Return Me.InterpolationLinear2D.Eval(X1, X2)
        Else
            If IsNothing(InterpolationRadBas2D) Then Return 0
            Return Me.InterpolationRadBas2D.Eval(X1, X2)
        End If
    End Function

    ''' <summary>
    ''' Evaluates the fitted linear model par(0) + the sum of par(k+1)*X(k); returns 0 before a fit
    ''' exists.
    ''' </summary>
    Public Function EvalMultilin(X() As Double) As Double
        If IsNothing(Me.par) Then Return 0
        ' The input is padded or cut to the PredictVarNames count, and missing inputs become 0.
        ' ReDim Preserve assigns a new array to the local parameter, so the caller's array stays
        ' unchanged in this case.
        If IsNothing(X) OrElse X.Length <> Me.PredictVarNames.Length Then
            ReDim Preserve X(UBound(PredictVarNames))
        End If
        ' Each input is clamped between the first and last stored sample of its predictor. When no
        ' resizing happened, these writes land in the caller's array, because the array reference
        ' is passed by value.
        If Me.bBoundaryExtrapolationIsConstant Then
            For j = 0 To UBound(X)
                If X(j) < Me.PredictVarValuesMultilin(j)(0) Then X(j) = Me.PredictVarValuesMultilin(j)(0)
                If X(j) > Me.PredictVarValuesMultilin(j)(UBound(Me.PredictVarValuesMultilin(j))) Then X(j) = Me.PredictVarValuesMultilin(j)(UBound(Me.PredictVarValuesMultilin(j)))
            Next
        End If
        Dim autov As Double = par(0)
        For j = 1 To UBound(par)
            ' Example: par = 1,2,3 and X = 4,5 give 1 + 2*4 + 3*5 = 24.
            autov += par(j) * X(j - 1)
        Next
        Return autov
    End Function
End Class
End Namespace
