' Reads a polar table from a file and turns it into isolines, one per level from a minimum to a
' maximum in fixed steps, each a point array keyed by name and level. CreateLinesFromTable picks
' the reader by file format, checks the bins, then passes the polar to CreateLinesFromPolar for
' continuous values or CreateLinesFromPolarDiscrete for exact table values. The continuous path
' seeds each contour from FindStartingPoint on the table edges; the discrete path marks matching
' cells, traces them and smooths the trace. The progress handler uses the error handler stored by
' CreateLinesFromTable, so that call comes first.
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.JalneRel.Misc
Imports CommonFilesUtil.JalneRel.Geometry

Namespace CrossoverChartUC
Public Class clCreateLinesFromTable
    Dim intProgressBar As Integer = 0

    ''' <summary>
    ''' Set on each call to CreateLinesFromTable; cPolar_Progress reports through it, so it must be
    ''' assigned before the polar raises any Progress event.
    ''' </summary>
    Private eh As clErrorHandling

    ''' <summary>
    ''' Declared WithEvents so the polar's Progress event reaches cPolar_Progress; replaced with a
    ''' new instance on each call to CreateLinesFromTable.
    ''' </summary>
    Private WithEvents cPolar As JalneRel.clPolar = Nothing
    ''' <summary>
    ''' Exposes the polar built by the latest CreateLinesFromTable call; Nothing until the first
    ''' call, and it still holds the new instance when reading that file fails.
    ''' </summary>
    ReadOnly Property BSPPolar As JalneRel.clPolar
        Get
            Return cPolar
        End Get

    End Property

    ''' <summary>
    ''' Returns the hashtable built by one of the two line builders, or Nothing when reading or
    ''' checking the file fails, after reporting the message through eh. bXisTWA arrives as a Double
    ''' and any nonzero value means True, so 1 or -1 swap the axes while 0 does not.
    ''' </summary>
    Function CreateLinesFromTable(ByVal strVarName As String, ByVal dblMin As Double, ByVal dblMax As Double, ByVal dblStep As Double, ByVal intNumPointsPerLine As Integer, ByVal bDiscreteVariable As Boolean, ByVal filename As String, ByVal filetype As JalneRel.PolarFileFormatEnum, ByVal bTargetsInPolar As Boolean, ByVal bForce0AtTWSTWA0 As Boolean, ByVal eh_ As clErrorHandling, ByVal bXisTWA As Double) As Hashtable
        eh = eh_
        eh.Message("TRACE clCreateLinesFromTable.CreateLinesFromTable", clErrorHandling.MessageTypeEnum.Trace)

        Try

            eh.IncrementProgressBarValue(10)
            ' A fresh polar with linear interpolation; the readers below fill its bins and target
            ' columns.
            cPolar = New JalneRel.clPolar(JalneRel.InterpolationTypeEnum.eLinear)

            Dim strErrMsg As String = ""
            ' -1 marks the target columns as not found; the readers set iUp and iDn when they
            ' locate the targets, and the checks below test for this value.
            cPolar.iUp = -1
            cPolar.iDn = -1
            cPolar.iNumTWA = -1
            cPolar.bTargetsInPolar = True

            eh.Message("Reading polar file...", clErrorHandling.MessageTypeEnum.Info)
            Dim bRet As Boolean
            Dim strErrorDetails As String = ""
            ' Each format has its own reader. PolarManager and Deckman files must yield both
            ' target columns or the read fails; Expedition files set bTargetsInPolar only when
            ' both columns were found; Adrena and the default CSV path set it False. For
            ' Expedition, Adrena and CSV any non-empty detail text counts as failure even when the
            ' reader returns True.
            Select Case filetype
                Case JalneRel.PolarFileFormatEnum.ePolarManager
                    bRet = cPolar.ReadFileSailingPerformance(filename, strErrMsg, strErrorDetails)
                    cPolar.bTargetsInPolar = True
                    If Not bRet Then
                        Throw New Exception("Reading PolarManager polar from file " & IO.Path.GetFileName(filename) & ":" & vbCrLf & strErrorDetails)
                    End If
                    If cPolar.iUp = -1 Or cPolar.iDn = -1 Then
                        Throw New Exception("Deckman polar does not seem to have all the upwind and/or downwind targets in the same columns." & vbCrLf & vbCrLf & strErrMsg)
                    End If
                Case PolarFileFormatEnum.eDeckmanPolar
                    bRet = cPolar.ReadFileDeckman(filename, strErrMsg, strErrorDetails)
                    cPolar.bTargetsInPolar = True
                    If Not bRet Then
                        Throw New Exception("Reading Deckman polar from file " & IO.Path.GetFileName(filename) & ":" & vbCrLf & strErrorDetails)
                    End If
                    If cPolar.iUp = -1 Or cPolar.iDn = -1 Then
                        Throw New Exception("Deckman polar does not seem to have all the upwind and/or downwind targets in the same columns." & vbCrLf & vbCrLf & strErrMsg)
                    End If
                Case JalneRel.PolarFileFormatEnum.eExpedition
                    bRet = cPolar.ReadFileExpedition(filename, strErrMsg, strErrorDetails)
                    If Not bRet Or strErrorDetails <> "" Then
                        Throw New Exception("Reading the Expedition file: " & vbCrLf & strErrorDetails)
                    End If
                    cPolar.bTargetsInPolar = (cPolar.iUp <> -1) And (cPolar.iDn <> -1)
                Case JalneRel.PolarFileFormatEnum.eAdrena
                    bRet = cPolar.ReadFileAdrena(filename, strErrorDetails)
                    If Not bRet Or strErrorDetails <> "" Then
                        Throw New Exception("Reading the .pol file: " & vbCrLf & strErrorDetails)
                    End If
                    cPolar.bTargetsInPolar = False
                Case Else
                    strErrorDetails = ""
                    bRet = cPolar.ReadPolarFile(filename, strErrorDetails)
                    If Not bRet Or strErrorDetails <> "" Then
                        Throw New Exception("Reading the CSV file: " & vbCrLf & strErrorDetails)
                    End If
                    cPolar.bTargetsInPolar = False
            End Select

            If Not bRet Then
                Throw New Exception("Reading the CSV file." & vbCrLf & strErrorDetails)
            End If

            ' Both builders use the TWS bins and the first TWA bin array as the grid, so a polar
            ' without them is rejected here.
            If IsNothing(cPolar.TWS) OrElse IsNothing(cPolar.TWAi(0)) Then Throw New Exception("The polar was not filled properly." & vbCrLf)

            ' CreateLinesFromPolar receives the caller's bTargetsInPolar argument, not the flag
            ' the reader just set on the polar.
            If bDiscreteVariable Then
                Return CreateLinesFromPolarDiscrete(cPolar, strVarName, dblMin, dblMax, dblStep, intNumPointsPerLine, eh, bXisTWA <> 0)
            Else
                Return CreateLinesFromPolar(cPolar, bTargetsInPolar, bForce0AtTWSTWA0, strVarName, dblMin, dblMax, dblStep, intNumPointsPerLine, eh, bXisTWA <> 0)
            End If

        Catch ex As Exception
            eh.Message("Error in CreateLinesFromTable: " & vbCrLf & ex.Message & vbCrLf & "Failed to create lines.", clErrorHandling.MessageTypeEnum.ErrorsOrWarning)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Traces one isoline per level X0 = dblMin + n*dblStep up to dblMax and returns a hashtable
    ''' with "Lines" (name_level to PointF array) and "NoErrors" True; on any exception it returns
    ''' only "NoErrors" False. Levels whose contour fails or has fewer than three points are
    ''' reported and skipped without stopping the loop.
    ''' </summary>
    Function CreateLinesFromPolar(ByVal cPolar As JalneRel.clPolar, ByVal bTargetsInPolar As Boolean, ByVal bForce0AtTWSTWA0 As Boolean, ByVal strVarName As String, ByVal dblMin As Double, ByVal dblMax As Double, ByVal dblStep As Double, ByVal intNumPointsPerLine As Integer, ByVal eh As clErrorHandling, ByVal bXisTWA As Boolean) As Hashtable

        eh.Message("TRACE clCreateLinesFromTable.CreateLinesFromPolar", clErrorHandling.MessageTypeEnum.Trace)

        Try
            'initialize return values
            Dim hshRet As New Hashtable
            Dim hshLines As New Hashtable
            Dim j As Integer
            Dim X0 As Double
            Dim strVarVal As String

            'contour detection initialisation
            Dim dblTWSBins() As Double = cPolar.TWS 'the real TWS bins
            ' The grid corners come from the first and last bins, so both arrays are used as if
            ' sorted ascending.
            Dim dblTWABins() As Double = cPolar.TWAi(0) 'the real TWA bins
            If IsNothing(dblTWSBins) OrElse IsNothing(dblTWABins) Then
                Throw New Exception("Could not retrieve the TWS and/or TWA bins from the polar.")
            End If
            Dim StrErr As String = ""
            Dim dblTWSmin As Double = dblTWSBins(0)
            Dim dblTWSMax As Double = dblTWSBins(UBound(dblTWSBins))
            Dim dblTWAMin As Double = dblTWABins(0)
            Dim dblTWAMax As Double = dblTWABins(UBound(dblTWABins))
            eh.Message("Initializing interpolation...", clErrorHandling.MessageTypeEnum.Info)
            StrErr = ""
            ' Runs once, before any level is traced; any error text it returns aborts all lines.
            Call cPolar.Initialize(bTargetsInPolar, False, 0, False, StrErr)
            If StrErr <> "" Then
                Throw New Exception("Error in cPolar.Initialize3DInterpolation:" & vbCrLf & StrErr)
            End If

            Dim dblTWSstart As Double
            Dim dblTWAstart As Double
            Dim Pstart As PointF
            Dim strFormat As String
            ' Passed unchanged to GetContourCurveRBF for every level.
            Dim epsilon_rbf As Double = 0.05
            ' Tolerance scaled to the value range of the polar: for values spanning 2 to 12 it is
            ' 10 / 5000 = 0.002.
            Dim dblThresh As Double = (cPolar.GetMaxValue() - cPolar.GetMinValue()) / 5000
            Dim pts() As PointF

            X0 = dblMin
            Dim intLevel As Integer = 0
            ' dblStep must be positive or the loop never ends. Each level is computed from its
            ' index, and dblMax is compared with a small tolerance so that rounding keeps the last level.
            While X0 <= dblMax + dblStep * 0.000001
                ' Whole levels get no decimals and others one: level 7 gives name_7, level 7.5
                ' gives name_7.5. Levels that format to the same text, such as 7.21 and 7.24 both
                ' giving name_7.2, share a key, and only the first is kept below.
                strFormat = CStr(IIf(MathRound(X0, 0) <> X0, "0.0", "0"))
                strVarVal = strVarName & "_" & Format(X0, strFormat)

                Dim bFound As Boolean = False
                ' Seeds the contour on an edge of the table; when no crossing is found the seed
                ' falls back to the centre of the grid, and the contour routine receives Not
                ' bFound along with it.
                Pstart = FindStartingPoint(X0, dblTWSBins, dblTWABins, cPolar, bFound)

                If bFound Then
                    dblTWSstart = Pstart.X
                    dblTWAstart = Pstart.Y
                Else
                    ' Centre of the grid, e.g. TWS bins 4 to 30 and TWA bins 30 to 180 give a seed
                    ' at (17, 105).
                    dblTWSstart = (dblTWSBins(0) + dblTWSBins(UBound(dblTWSBins))) / 2
                    dblTWAstart = (dblTWABins(0) + dblTWABins(UBound(dblTWABins))) / 2
                End If

                'Create Lines
                eh.Message("Generating " & strVarVal & " line...", clErrorHandling.MessageTypeEnum.Info)
                Dim cc As New clContourDetection
                Dim strError As String = ""

                ' Points come back as X = TWS and Y = TWA, matching the order of the corners and
                ' seed passed in.
                pts = cc.GetContourCurveRBF(X0, New PointF(dblTWSmin, dblTWAMin), New PointF(dblTWSMax, dblTWAMax), epsilon_rbf, New PointF(dblTWSstart, dblTWAstart), Not bFound, dblThresh, intNumPointsPerLine, cPolar, strError)
                ' Fewer than three points are not stored as a line; a Nothing result is reported
                ' with the routine's error text.
                If Not IsNothing(pts) AndAlso pts.Length >= 3 Then

                    Dim Pts2(UBound(pts)) As PointF
                    ' When TWA is the chart's X axis the coordinates are swapped into a new array,
                    ' leaving pts unchanged.
                    If bXisTWA Then
                        For j = 0 To UBound(pts)
                            Pts2(j).X = pts(j).Y
                            Pts2(j).Y = pts(j).X
                        Next
                    Else
                        Pts2 = pts
                    End If
                    'Add point to array of lines
                    If Not hshLines.ContainsKey(strVarVal) Then
                        hshLines.Add(strVarVal, Pts2)
                    End If

                ElseIf Not IsNothing(pts) AndAlso pts.Length < 3 Then
                    eh.Message("Error while creating line  " & strVarVal & ", not enough points found. This line was ignored.", clErrorHandling.MessageTypeEnum.Info)
                ElseIf IsNothing(pts) Then
                    eh.Message("Error while creating line  " & strVarVal & ":" & vbCrLf & strError, clErrorHandling.MessageTypeEnum.Info)
                End If
                intLevel += 1
                X0 = dblMin + intLevel * dblStep
            End While
            eh.Message("Done.", clErrorHandling.MessageTypeEnum.Info)
            eh.SetProgressBarValue(100)

            hshRet.Add("Lines", hshLines)
            hshRet.Add("NoErrors", True)
            Return hshRet

        Catch ex As Exception
            ' On failure the progress bar goes back to 0 and the result has no "Lines" entry, so
            ' callers must check "NoErrors" first.
            eh.Message("Error in CreateLinesFromTable: " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorsOrWarning)
            eh.Message("Done with errors.", clErrorHandling.MessageTypeEnum.Info)
            eh.SetProgressBarValue(0)
            Dim hshRet As New Hashtable
            hshRet.Add("NoErrors", False)
            Return hshRet
        End Try

    End Function 'CreateLinesFromPolar

    ''' <summary>
    ''' Searches the four edges of the grid for a point where the polar crosses level and returns it
    ''' as (TWS, TWA) with bFound True; otherwise bFound is False and the default PointF (0, 0) is
    ''' returned. Edges are tried in the order TWS minimum, TWA minimum, TWS maximum, TWA maximum,
    ''' and the first crossing found wins.
    ''' </summary>
    Public Function FindStartingPoint(ByVal level As Double, ByVal dblTWS_Bin() As Double, ByVal dblTWA_Bin() As Double, ByVal cPolar As JalneRel.clPolar, ByRef bFound As Boolean) As PointF

        Try
            Dim i As Integer
            Dim dblTWSMin As Double = dblTWS_Bin(0)
            Dim dblTWSMax As Double = dblTWS_Bin(UBound(dblTWS_Bin))
            Dim dblTWAMin As Double = dblTWA_Bin(0)
            Dim dblTWAMax As Double = dblTWA_Bin(UBound(dblTWA_Bin))
            Dim TWA, TWS As Double

            ' Pass 1 uses the minimum edges and pass 2 the maximum edges; within each pass the
            ' fixed-TWS edge is scanned before the fixed-TWA edge.
            For k = 1 To 2
                TWS = IIf(k = 1, dblTWSMin, dblTWSMax)
                Dim Vals(UBound(dblTWA_Bin)) As Double
                For i = 0 To UBound(dblTWA_Bin)
                    Vals(i) = cPolar.Value(TWS, dblTWA_Bin(i))
                Next i

                If Not IsNothing(Vals) AndAlso Vals.Length = dblTWA_Bin.Length Then
                    For i = 0 To UBound(dblTWA_Bin) - 1
                        ' A product of zero or less means level lies between the two neighbouring
                        ' values or equals one of them, e.g. values 5.8 and 6.4 bracket level 6.
                        If (Vals(i) - level) * (Vals(i + 1) - level) <= 0 Then
                            'bisection inside the interval where the level is crossed
                            Dim epsi As Double = (dblTWA_Bin(i + 1) - dblTWA_Bin(i)) / 100

                            Dim a1 As Double = dblTWA_Bin(i)
                            Dim a2 As Double = dblTWA_Bin(i + 1)
                            Dim an As Double = (a1 + a2) / 2
                            Dim val1 As Double = Vals(i) - level
                            Dim val2 As Double = Vals(i + 1) - level
                            Dim valn As Double = cPolar.Eval(TWS, an) - level

                            While (a2 - a1 > epsi)
                                ' Keeps the half whose ends still straddle level, so the crossing
                                ' stays inside [a1, a2].
                                If val1 * valn <= 0 Then
                                    a2 = an
                                    val2 = valn
                                Else
                                    a1 = an
                                    val1 = valn
                                End If
                                an = (a1 + a2) / 2
                                valn = cPolar.Eval(TWS, an) - level
                            End While

                            ' The midpoint of the final interval, so it lies within epsi/2 of the
                            ' bracketed crossing.
                            TWA = an
                            ' Leaves both loops at once for the success exit.
                            GoTo 1
                        End If

                    Next i
                End If
                ' Second edge of the pass: TWA is fixed and the crossing is sought along the TWS
                ' bins with the same test and bisection.
                TWA = IIf(k = 1, dblTWAMin, dblTWAMax)
                Dim Vals2() As Double
                ReDim Vals2(UBound(dblTWS_Bin))
                For i = 0 To UBound(dblTWS_Bin)
                    Vals2(i) = cPolar.Eval(dblTWS_Bin(i), TWA)
                Next i

                If Not IsNothing(Vals2) AndAlso Vals2.Length = dblTWS_Bin.Length Then
                    For i = 0 To UBound(dblTWS_Bin) - 1
                        If (Vals2(i) - level) * (Vals2(i + 1) - level) <= 0 Then
                            'bisection inside the interval where the level is crossed
                            Dim epsi As Double = (dblTWS_Bin(i + 1) - dblTWS_Bin(i)) / 100

                            Dim a1 As Double = dblTWS_Bin(i)
                            Dim a2 As Double = dblTWS_Bin(i + 1)
                            Dim an As Double = (a1 + a2) / 2
                            Dim val1 As Double = Vals2(i) - level
                            Dim val2 As Double = Vals2(i + 1) - level
                            Dim valn As Double = cPolar.Eval(an, TWA) - level

                            While (a2 - a1 > epsi)
                                If val1 * valn <= 0 Then
                                    a2 = an
                                    val2 = valn
                                Else
                                    a1 = an
                                    val1 = valn
                                End If
                                an = (a1 + a2) / 2
                                valn = cPolar.Eval(an, TWA) - level
                            End While

                            TWS = an
                            GoTo 1
                        End If

                    Next i
                End If

            Next k

            ' Reached only when no edge shows a crossing; the catch turns it into bFound False.
            Throw New Exception("No starting point found")
1:
            bFound = True
            Return New PointF(TWS, TWA)

        Catch ex As Exception
            ' Nothing for a PointF structure is its default value, (0, 0).
            bFound = False
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Builds isolines for values that appear exactly in the table: for each level the matching
    ''' cells are marked, traced with ContourDetectAlgo, trimmed of points running along the border,
    ''' then smoothed by two least-square fits and resampled to intNumPointsPerLine points. The
    ''' result has the same "Lines" and "NoErrors" keys as CreateLinesFromPolar.
    ''' </summary>
    Function CreateLinesFromPolarDiscrete(ByVal cPolar As JalneRel.clPolar, ByVal strVarName As String, ByVal dblMin As Double, ByVal dblMax As Double, ByVal dblStep As Double, ByVal intNumPointsPerLine As Integer, ByVal eh As clErrorHandling, ByVal bXisTWA As Boolean) As Hashtable
        eh.Message("TRACE clCreateLinesFromTable.CreateLinesFromPolarDiscrete", clErrorHandling.MessageTypeEnum.Trace)

        Try
            'initialize return values
            Dim hshRet As New Hashtable
            Dim hshLines As New Hashtable
            Dim strVarVal As String

            'contour detection initialisation
            Dim dblTWSBins() As Double = cPolar.TWS 'the real TWS bins
            Dim dblTWABins() As Double = cPolar.TWAi(0) 'the real TWA bins
            ' The border test below compares trace points with the first and last of these bounds,
            ' not with the bins themselves.
            Dim dblTWSBinBounds() As Double = GetTWSBinBounds(dblTWSBins)
            Dim dblTWABinBounds() As Double = GetTWABinBounds(dblTWABins)
            If IsNothing(dblTWSBins) OrElse IsNothing(dblTWABins) Then
                Throw New Exception("Could not retrieve the TWS and/or TWA bins from the polar.")
            End If
            Dim StrErr As String = ""
            eh.Message("Initializing interpolation...", clErrorHandling.MessageTypeEnum.Info)
            Dim X As Double = dblMin
            Dim intLevel As Integer = 0
            While X <= dblMax + dblStep * 0.000001 'Loop over all the values of the "isoline"
                Dim strFormat As String = CStr(IIf(MathRound(X, 0) <> X, "0.0", "0"))
                strVarVal = strVarName & "_" & Format(X, strFormat)
                ' One flag per table cell, indexed (TWS bin, TWA bin), True where the table value
                ' equals the level.
                Dim dblSubTable(UBound(dblTWSBins), UBound(dblTWABins)) As Boolean
                For i As Integer = 0 To UBound(dblTWSBins)
                    For j As Integer = 0 To UBound(dblTWABins)
                        ' Exact Double equality, so each level must equal a stored table value. A
                        ' level built from a fractional step, such as 0.1, may miss by
                        ' rounding and find no cells.
                        If cPolar.Eval(dblTWSBins(i), dblTWABins(j)) = X Then dblSubTable(i, j) = True
                    Next j
                Next i
                Dim Pts() As PointF = Nothing

                Pts = ContourDetectAlgo(dblSubTable, dblTWSBins, dblTWSBinBounds, dblTWABins, dblTWABinBounds, False)

                If IsNothing(Pts) Then
                    eh.Message("Error while creating line  " & strVarVal & ", no points found. This line was ignored.", clErrorHandling.MessageTypeEnum.Info)

                Else
                    ' Marks points lying along the border. Inner points count only when both
                    ' neighbours are also on the border; the first and last points need just their
                    ' single neighbour.
                    Dim bIsOnEdge(Pts.Length - 1) As Boolean 'keeps track of the points that are on the edge of the polar
                    ' Traces of one or two points skip the trimming and are fitted as they are.
                    If Pts.Length >= 3 Then
                        'remove redundant points on the edge
                        If PointIsOnBorder(Pts(0), dblTWSBinBounds, dblTWABinBounds) And PointIsOnBorder(Pts(1), dblTWSBinBounds, dblTWABinBounds) Then
                            bIsOnEdge(0) = True
                        End If
                        For i = 1 To Pts.Length - 2
                            If PointIsOnBorder(Pts(i - 1), dblTWSBinBounds, dblTWABinBounds) And PointIsOnBorder(Pts(i), dblTWSBinBounds, dblTWABinBounds) And
                                PointIsOnBorder(Pts(i + 1), dblTWSBinBounds, dblTWABinBounds) Then
                                bIsOnEdge(i) = True
                            End If
                        Next i
                        If PointIsOnBorder(Pts(UBound(Pts) - 1), dblTWSBinBounds, dblTWABinBounds) And PointIsOnBorder(Pts(UBound(Pts)), dblTWSBinBounds, dblTWABinBounds) Then
                            bIsOnEdge(UBound(Pts)) = True
                        End If

                        Dim Pts2() As PointF = Nothing
                        Dim bEnded As Boolean = False
                        ' Collects the first run of unmarked points: once one point is kept, the
                        ' next marked point ends the run. Marks F,T,F,F,T,F keep point 0 only;
                        ' marks T,F,F,T,F keep points 1 and 2.
                        For i = 0 To UBound(Pts)
                            If Not bIsOnEdge(i) Then
                                If IsNothing(Pts2) Then
                                    ReDim Pts2(0)
                                Else
                                    ReDim Preserve Pts2(Pts2.Length)
                                End If

                                Pts2(Pts2.Length - 1) = New PointF(Pts(i).X, Pts(i).Y)
                                bEnded = True
                            Else
                                If bEnded = True Then
                                    GoTo 1
                                End If
                            End If
                        Next i

1:                      Pts = Pts2
                    End If

                    ' Bounding box of the trimmed points, used to scale both coordinates before
                    ' fitting.
                    Dim Xmin As Double = 1000
                    Dim Xmax As Double = -1000
                    Dim Ymin As Double = 1000
                    Dim Ymax As Double = -1000

                    For i = 0 To UBound(Pts)
                        If Xmin > Pts(i).X Then Xmin = Pts(i).X
                        If Xmax < Pts(i).X Then Xmax = Pts(i).X
                        If Ymin > Pts(i).Y Then Ymin = Pts(i).Y
                        If Ymax < Pts(i).Y Then Ymax = Pts(i).Y
                    Next i
                    Dim DX As Double = Xmax - Xmin
                    Dim DY As Double = Ymax - Ymin

                    'interpolate
                    Dim leastSquare1 As New clLeastSquare
                    Dim leastSquare2 As New clLeastSquare
                    Dim xo(UBound(Pts)), x1(UBound(Pts)), x2(UBound(Pts)) As Double
                    ' Each point gets a parameter spread evenly from 0 to 1 along the trace, and
                    ' its coordinates are divided by the box size: for five points xo is 0, 0.25,
                    ' 0.5, 0.75, 1.
                    For i = 0 To UBound(Pts)
                        xo(i) = i / UBound(Pts)
                        x1(i) = Pts(i).X / DX
                        x2(i) = Pts(i).Y / DY
                    Next i

                    ' X and Y are fitted separately against the same parameter; the third argument
                    ' is the smaller of intNumPointsPerLine and the point count.
                    leastSquare1.XYData(xo, x1, Math.Min(intNumPointsPerLine, Pts.Length))
                    leastSquare2.XYData(xo, x2, Math.Min(intNumPointsPerLine, Pts.Length))
                    ' The fits are sampled at intNumPointsPerLine evenly spaced parameters i /
                    ' (intNumPointsPerLine - 1) and scaled back by DX and DY; with 50 points the
                    ' steps are 1/49. When TWA is on the chart's X axis the fitted X values go to
                    ' Y and the fitted Y values to X.
                    Dim PtsToConvert(intNumPointsPerLine - 1) As PointF
                    For i = 0 To intNumPointsPerLine - 1
                        Dim dblEval As Double = i / (intNumPointsPerLine - 1)
                        If bXisTWA Then
                            PtsToConvert(i).Y = leastSquare1.Eval(dblEval) * DX
                            PtsToConvert(i).X = leastSquare2.Eval(dblEval) * DY
                        Else
                            PtsToConvert(i).X = leastSquare1.Eval(dblEval) * DX
                            PtsToConvert(i).Y = leastSquare2.Eval(dblEval) * DY
                        End If
                    Next i

                    ' Same first-key-wins rule for levels with identical text as in
                    ' CreateLinesFromPolar.
                    If Not hshLines.ContainsKey(strVarVal) Then
                        hshLines.Add(strVarVal, PtsToConvert)
                    End If
                End If
                intLevel += 1
                X = dblMin + intLevel * dblStep
            End While
            eh.Message("Done.", clErrorHandling.MessageTypeEnum.Info)
            eh.SetProgressBarValue(100)

            hshRet.Add("Lines", hshLines)
            hshRet.Add("NoErrors", True)
            Return hshRet

        Catch ex As Exception
            eh.Message("Error in CreateLinesFromPolarDiscrete: " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorsOrWarning)
            eh.Message("Done with errors.", clErrorHandling.MessageTypeEnum.Info)
            eh.SetProgressBarValue(0)
            Dim hshRet As New Hashtable
            hshRet.Add("NoErrors", False)
            Return hshRet
        End Try
    End Function
    ''' <summary>
    ''' True when the point lies exactly on the first or last value of either array, X checked
    ''' against the TWS array and Y against the TWA array.
    ''' </summary>
    Private Function PointIsOnBorder(ByVal pt As PointF, ByVal TWS_Bin_() As Double, ByVal TWA_Bin_() As Double) As Boolean
        Return pt.X = TWS_Bin_(0) OrElse pt.X = TWS_Bin_(UBound(TWS_Bin_)) OrElse pt.Y = TWA_Bin_(0) OrElse pt.Y = TWA_Bin_(UBound(TWA_Bin_))
    End Function

    ''' <summary>
    ''' Forwards the polar's progress counts to the error handler's progress bar; relies on eh,
    ''' which CreateLinesFromTable sets before creating the polar.
    ''' </summary>
    Private Sub cPolar_Progress(val As Integer, total As Integer) Handles cPolar.Progress
        eh.SetProgressBarValue(val, total)

    End Sub


End Class

End Namespace
