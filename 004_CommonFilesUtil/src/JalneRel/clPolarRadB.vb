' Holds a polar table as scattered (TWS, TWA, value) samples and builds a radial-basis surface
' over them for smooth lookups. The ReadFile* methods parse Deckman, Expedition, Adrena or other
' grid text files and feed each cell through AddValue into three parallel arrays; each loader
' calls Reset before adding, so a load replaces earlier data. Initialize3DInterpolation must run
' after loading and before Get3DInterpolation, Eval or the derivative methods, because those call
' the interpolator it creates. The exact-match queries (GetValue, min/max, distinct TWS/TWA lists)
' read the raw arrays directly and need no interpolation.
Imports System.Drawing
Imports alglib

Namespace JalneRel
''' <summary>
''' Both the raw-sample queries and the interpolated queries work on the same three arrays, so any
''' change to the arrays must be followed by a new Initialize3DInterpolation call.
''' </summary>
Public Class clPolarRadB
    ''' <summary>
    ''' RadialBasis Function 3D interpolation
    ''' </summary>
    Public BoatName As String = ""          'Boat Name for which the polar file is used
    Public DateTime As Date                 'Date/Hour of polar file (Expedition only)
    Public PolarType As String = ""         'Polar type (Expedition Style 2 or 1 or Deckman or Adrena)
    Public PolarName As String = ""         'Polar name (in Expedition)
    Public DefaultFileName As String = ""   'Default filename of polar name (in Expedition).the polar name can be changed, so it is not possible to know the old file name
    Public Comments As String               'Comment strings in Polar file
    Public bLoaded As Boolean               'True if polar file loaded in memory
    ''' <summary>
    ''' Set only when Initialize3DInterpolation succeeds and cleared by Reset, so it shows whether
    ''' Interp matches the current samples.
    ''' </summary>
    Public b3DInterpolationDone As Boolean = False
    ''' <summary>
    ''' mTWS, mTWA and mVal are parallel arrays: index n of each describes one sample, and AddValue
    ''' keeps all three the same length.
    ''' </summary>
    Private mTWS As Double()
    Private mTWA As Double()
    Private mVal As Double()
    Public VariableName As String = ""
    ''' <summary>
    ''' Declared WithEvents so Interp_ProgressPctg can forward its progress to callers through the
    ''' Progress event.
    ''' </summary>
    Private WithEvents Interp As clRadialBasisInterp2D
    Public Event Progress(ByVal count As Integer, ByVal Total As Integer)

    ''' <summary>
    ''' Clears the samples and drops the interpolator, so a new Initialize3DInterpolation is needed
    ''' before any interpolated call.
    ''' </summary>
    Public Sub Reset()
        mTWS = Nothing
        mVal = Nothing
        mTWA = Nothing
        Interp = Nothing
        b3DInterpolationDone = False
    End Sub

    ''' <summary>
    ''' Each call grows the three arrays by one slot and writes the sample at the new last index;
    ''' duplicates are kept, and GetValue later returns only the first match.
    ''' </summary>
    Public Sub AddValue(ByVal dblTWS As Double, ByVal dblTWA As Double, ByVal dblVal As Double)
        If IsNothing(mVal) Then
            ReDim mVal(0)
        Else
            ReDim Preserve mVal(UBound(mVal) + 1)
        End If
        ' The TWS and TWA arrays are sized from mVal's new upper bound, which keeps the three
        ' arrays aligned even on the first call when they are still Nothing.
        ReDim Preserve mTWS(UBound(mVal))
        ReDim Preserve mTWA(UBound(mVal))
        mTWS(UBound(mVal)) = dblTWS
        mTWA(UBound(mVal)) = dblTWA
        mVal(UBound(mVal)) = dblVal
    End Sub

    ''' <summary>
    ''' The three array getters return the live arrays themselves, so a caller writing into them
    ''' changes this polar's samples.
    ''' </summary>
    Public Function GetValuesArray() As Double()
        Return mVal
    End Function

    Public Function GetTWSArray() As Double()
        Return mTWS
    End Function

    Public Function GetTWAArray() As Double()
        Return mTWA
    End Function

    ''' <summary>
    ''' Returns the distinct TWS values in ascending order; for example stored speeds 10, 6, 10, 8
    ''' give 6, 8, 10.
    ''' </summary>
    Public Function GetTWSValues() As Double()
        Dim l As New List(Of Double)

        If IsNothing(mTWS) Then Return Nothing
        For n As Integer = 0 To UBound(mTWS)
            If l.Contains(mTWS(n)) Then Continue For
            l.Add(mTWS(n))
        Next
        If l.Count = 0 Then Return Nothing
        l.Sort()
        Return l.ToArray
    End Function

    ''' <summary>
    ''' Collects the distinct, sorted TWA values of the samples whose TWS exactly equals dblTWS; it
    ''' returns Nothing when that speed is not present.
    ''' </summary>
    Public Function GetTWAValues(ByVal dblTWS As Double) As Double()
        Dim l As New List(Of Double)

        If IsNothing(mTWS) OrElse IsNothing(mTWA) Then Return Nothing
        For n As Integer = 0 To UBound(mTWS)
            If mTWS(n) <> dblTWS Then Continue For
            If l.Contains(mTWA(n)) Then Continue For
            l.Add(mTWA(n))
        Next
        If l.Count = 0 Then Return Nothing
        l.Sort()
        Return l.ToArray
    End Function

    ''' <summary>
    ''' Only an exact match on both TWS and TWA counts; when nothing matches or no data is loaded
    ''' the function returns the Double default of 0.
    ''' </summary>
    Function GetValue(ByVal dblTWS As Double, ByVal dblTWA As Double) As Double
        If IsNothing(mTWS) = True OrElse IsNothing(mTWA) = True OrElse IsNothing(mVal) = True Then
            GetValue = 0
        Else
            For n As Integer = 0 To UBound(mVal)
                If mTWS(n) = dblTWS And mTWA(n) = dblTWA Then
                    GetValue = mVal(n)
                    Exit For
                End If
            Next
        End If
    End Function

    Public Function GetMaxValue() As Double
        If IsNothing(mTWS) = True OrElse IsNothing(mTWA) = True OrElse IsNothing(mVal) = True Then Return 0

        ' The search starts from -100000, so the result is the largest stored value whenever any
        ' value lies above that start.
        Dim dblMax As Double = -100000
        For n As Integer = 0 To UBound(mVal)
            If mVal(n) > dblMax Then dblMax = mVal(n)
        Next
        Return dblMax
    End Function

    ''' <summary>
    ''' The PointF carries TWS in X and TWA in Y, both narrowed to Single; on the first of several
    ''' equal maxima the earliest sample wins, because the comparison is strict.
    ''' </summary>
    Public Function GetPointAtMaxValue() As PointF
        ' Returning Nothing from a PointF function yields the empty point (0, 0), not a null
        ' reference.
        If IsNothing(mTWS) = True OrElse IsNothing(mTWA) = True OrElse IsNothing(mVal) = True Then Return Nothing

        Dim dblMax As Double = -100000
        Dim retPoint As PointF
        For n As Integer = 0 To UBound(mVal)
            If mVal(n) > dblMax Then
                dblMax = mVal(n)
                retPoint.X = mTWS(n)
                retPoint.Y = mTWA(n)
            End If
        Next
        Return retPoint
    End Function

    Public Function GetMinValue() As Double
        If IsNothing(mTWS) = True OrElse IsNothing(mTWA) = True OrElse IsNothing(mVal) = True Then Return 0

        Dim dblMin As Double = 100000
        For n As Integer = 0 To UBound(mVal)
            If mVal(n) < dblMin Then dblMin = mVal(n)
        Next
        Return dblMin
    End Function

    ''' <summary>
    ''' Mirrors GetPointAtMaxValue with a strict less-than, so ties keep the earliest sample.
    ''' </summary>
    Public Function GetPointAtMinValue() As PointF
        If IsNothing(mTWS) = True OrElse IsNothing(mTWA) = True OrElse IsNothing(mVal) = True Then Return Nothing

        Dim dblMin As Double = 100000
        Dim retPoint As PointF
        For n As Integer = 0 To UBound(mVal)
            If mVal(n) < dblMin Then
                dblMin = mVal(n)
                retPoint.X = mTWS(n)
                retPoint.Y = mTWA(n)
            End If
        Next
        Return retPoint
    End Function

    ''' <summary>
    ''' Skips blank lines; returns "" if the file ends before a non-empty line is found, and Nothing
    ''' if the read itself fails.
    ''' </summary>
    Private Function ReadNonEmptyLine(ByVal nFile As Integer) As String
        Dim l As String = ""

        While l = "" And Not EOF(nFile)
            Try
                l = LineInput(nFile)
            Catch ex As Exception
                Return Nothing
            End Try
        End While
        Return l

    End Function

    Private Function RemoveEmptyItems(ByVal strTab() As String) As String()
        If IsNothing(strTab) Then Return Nothing
        Return strTab.Where(Function(s) s <> "").ToArray
    End Function

    ''' <summary>
    ''' Deckman rows hold TWS followed by (value, TWA) pairs; rows that do not start with a number
    ''' are skipped, and file number 1 is reused for every read.
    ''' </summary>
    Function ReadFileDeckman(ByVal FilePath As String, ByRef Err As String) As Boolean
        Dim j As Integer
        Dim l As String = ""
        Dim nFile As Integer = 1

        If IO.File.Exists(FilePath) = False Then Err = A.t.ex(4254) : Return False
        Try
            'Init
            Try
                ' File number 1 is closed first in case an earlier read left it open; the error
                ' raised when it was not open is ignored.
                FileClose(nFile)
            Catch ex As Exception
            End Try

            FileOpen(nFile, FilePath, OpenMode.Input)

            'Read Boat name
            l = ReadNonEmptyLine(nFile)
            If IsNothing(l) OrElse l = "" Then Throw New Exception(A.t.ex(4285))

            ' One separator string is replaced by another before splitting, so both are accepted
            ' as field separators, and empty fields are dropped afterwards.
            l = l.Replace(A.t.ex(2711), A.t.ex(2714))
            Dim spl() As String = Split(l, A.t.ex(2714))
            spl = RemoveEmptyItems(spl)
            ' Skips header lines until one whose first field is numeric; that first data row then
            ' sets the expected column count.
            While l <> ""
                If IsNothing(spl) = False AndAlso spl.Length > 0 AndAlso modUtilities.IsNumeric(spl(0)) Then Exit While
                l = ReadNonEmptyLine(nFile) : l = l.Replace(A.t.ex(2711), A.t.ex(2714)) : spl = Split(l, A.t.ex(2714)) : spl = RemoveEmptyItems(spl)
            End While
            If l = "" Then Throw New Exception(A.t.ex(4398))

            'Check if File format type
            Dim i, nCol, nParam As Integer
            nCol = 0
            For i = 0 To UBound(spl)
                If modUtilities.IsNumeric(spl(i)) Then nCol = nCol + 1 Else Throw New Exception(A.t.ex(4469))
            Next
            ' One TWS column plus pairs means an odd count: 7 columns give nParam = (7 - 1) / 2 =
            ' 3 pairs, while 6 columns fail here.
            If (nCol - 1) Mod 2 <> 0 Then Throw New Exception(A.t.ex(4757))

            nParam = (nCol - 1) / 2
            'LOAD Polar file
            i = 0
            j = 0
            Reset()
            bLoaded = False
            While IsNothing(spl) = False AndAlso spl.Length > 0
                '12/04/2010 Dec file can end with ";" empty fields
                If modUtilities.IsNumeric(spl(0)) = False Then GoTo Jump_EOF

                ' Every data row must have the same number of non-empty fields as the first one,
                ' otherwise the whole load fails.
                If Not spl.Length = nCol Then Throw New Exception(A.t.ex(4961) + Mid(l, 1, 15) + A.t.ex(5012))
                Dim dblTWS, dblTWA, dblVal As Double
                dblTWS = spl(0)
                For j = 0 To nParam - 1
                    dblTWA = spl(2 * j + 2)
                    ' Field 2j+1 is the value and 2j+2 the angle; Expedition files use the
                    ' opposite order within each pair.
                    dblVal = spl(2 * j + 1)
                    AddValue(dblTWS, dblTWA, dblVal)
                Next
                i = i + 1
Jump_EOF:
                ' The last row is read before this check and handled on the next pass, so the loop
                ' ends only after the row that reached end of file has been added.
                If EOF(nFile) Then Exit While
                l = ReadNonEmptyLine(nFile) : l = l.Replace(A.t.ex(2711), A.t.ex(2714)) : spl = Split(l, A.t.ex(2714)) : spl = RemoveEmptyItems(spl)
                '06/12/2009 added next row
                If IsNothing(spl) Then GoTo Jump_EOF
            End While

            FileClose(nFile)
            bLoaded = True
            ReadFileDeckman = True
        Catch ex As Exception
            Try
                FileClose(nFile)
            Catch ex1 As Exception
            End Try

            Err = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the file twice: a first pass checks that every row has nCol fields and that all of
    ''' them are numeric, and only then does a second pass reset the data and load it, so a bad file
    ''' leaves the earlier samples in place.
    ''' </summary>
    Function ReadFileExpedition(ByVal FilePath As String, ByRef Err As String) As Boolean
        Dim i, j, nCol, nParam As Integer
        Dim l As String = ""

        Dim dblTWS, dblTWA, dblVal As Double
        Dim nFile As Integer = 1
        If IO.File.Exists(FilePath) = False Then Err = A.t.ex(4254) : Return False
        Try
            'Init
            Try
                FileClose(nFile)
            Catch ex As Exception
            End Try

            FileOpen(nFile, FilePath, OpenMode.Input)
            l = ReadNonEmptyLine(nFile)
            If IsNothing(l) OrElse l = "" Then Throw New Exception(A.t.ex(4398))
            Dim spl() As String = Nothing
            While l <> ""
                spl = Split(l, A.t.ex(2711))
                If IsNothing(spl) = False AndAlso spl.Length > 0 AndAlso modUtilities.IsNumeric(spl(0)) Then Exit While
                l = ReadNonEmptyLine(nFile)
            End While
            If l = "" Then Throw New Exception(A.t.ex(5354))
            'Check if File format type
            nCol = spl.Length
            ' As with Deckman, the count must be 1 + 2 × pairs; 5 columns give 2 (TWA, value)
            ' pairs.
            If (nCol - 1) Mod 2 <> 0 Then Throw New Exception(A.t.ex(5473))
            nParam = (nCol - 1) / 2

            Dim Cspl() As String = Split(l, A.t.ex(2711))
            For i = 0 To UBound(Cspl)
                If modUtilities.IsNumeric(Cspl(i)) = False Then Throw New Exception(A.t.ex(5677))
            Next
            l = ReadNonEmptyLine(nFile)
            While l <> ""
                Cspl = Split(l, A.t.ex(2711))
                If Not Cspl.Length = nCol Then
                    Throw New Exception(A.t.ex(5879) + l + A.t.ex(5902) + CStr(nCol) + A.t.ex(5957))
                Else
                    For i = 0 To UBound(Cspl)
                        If Not modUtilities.IsNumeric(Cspl(i)) Then Throw New Exception(A.t.ex(5879) + l + A.t.ex(6028))
                    Next
                End If
                l = ReadNonEmptyLine(nFile)
            End While
            FileClose(nFile)

            'LOAD Polar file
            FileOpen(nFile, FilePath, OpenMode.Input)
            l = ReadNonEmptyLine(nFile) : i = 0 : j = 0

            Reset()
            While l <> ""
                ' Lines without the field separator are skipped on the loading pass.
                If Not l.Contains(A.t.ex(2711)) Then GoTo Jump_EOF

                Cspl = Split(l, A.t.ex(2711))
                If IsNothing(Cspl) = False AndAlso Cspl.Length = nCol AndAlso modUtilities.IsNumeric(Cspl(0)) Then
                    dblTWS = Cspl(0)
                    For j = 0 To nParam - 1
                        ' Here field 2j+1 is the angle and 2j+2 the value.
                        dblVal = Cspl(2 * j + 2)
                        dblTWA = Cspl(2 * j + 1)
                        AddValue(dblTWS, dblTWA, dblVal)
                    Next
                    i = i + 1
                End If
Jump_EOF:
                l = ReadNonEmptyLine(nFile)
            End While
            FileClose(nFile)
            bLoaded = True
            ReadFileExpedition = True
        Catch ex As Exception
            Try
                FileClose(nFile)
            Catch ex1 As Exception
            End Try

            Err = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Should read the settings of the txt or csv file
    ''' </summary>
    Public Function ReadAdrenaSettings(ByVal FilePath As String, ByVal FieldSeparator As String, ByRef dblTWS_BIN() As Double, ByRef dblTWA_BIN() As Double, ByRef bFirstRowIsTWA As Boolean, ByRef bTWS_Asc As Boolean, ByRef bTWA_Asc As Boolean, ByRef Err As String) As Boolean
        Return modUtilities.ReadTxtFile_GetSettings(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
    End Function

    ''' <summary>
    ''' Uses the caller's separator; the settings reader supplies the bin axes and orientation flags
    ''' that LoadAdrenaFile needs to lay out the grid.
    ''' </summary>
    Function ReadFileAdrena(ByVal FilePath As String, ByVal FieldSeparator As String, ByRef Err As String) As Boolean
        Dim dblTWS_BIN() As Double = Nothing
        Dim dblTWA_BIN() As Double = Nothing

        Err = ""
        'Read settings
        Dim bFirstRowIsTWA, bTWS_Asc, bTWA_Asc As Boolean
        Dim bRes As Boolean = modUtilities.ReadTxtFile_GetSettings(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
        If Not bRes Then Return False
        Return LoadAdrenaFile(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)

    End Function

    Private Function LoadAdrenaFile(ByVal FilePath As String, ByVal FieldSeparator As String, ByVal dblTWS_BIN() As Double, ByVal dblTWA_BIN() As Double, ByVal bFirstRowIsTWA As Boolean, ByVal bTWS_Asc As Boolean, ByVal bTWA_Asc As Boolean, ByRef Err As String) As Boolean
        Dim strMat(,) As String = Nothing
        Dim i, j As Integer

        bLoaded = False

        ' strMat is indexed (TWS bin, TWA bin), so the axis arrays must match its bounds; any
        ' reported error or missing grid leaves bLoaded False and the old samples untouched.
        strMat = modUtilities.ReadTxtFile_BinFile(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
        If Err <> "" OrElse IsNothing(strMat) Then GoTo Jump_Error
        Reset()

        For i = 0 To UBound(dblTWS_BIN)
            For j = 0 To UBound(dblTWA_BIN)
                ' Cells that do not convert to Double are skipped, so the loaded grid can have
                ' holes without failing the load.
                Try
                    Dim dblVal As Double = strMat(i, j)
                    AddValue(dblTWS_BIN(i), dblTWA_BIN(j), dblVal)
                Catch ex As Exception 'When not convertible to double
                End Try
            Next
        Next
        bLoaded = True
        Return True

Jump_Error:
        Return False

    End Function

    ''' <summary>
    ''' Read polar file settings
    ''' </summary>
    ''' <param name="FilePath">Path to polar file</param>
    Public Function ReadFileSettings(ByVal FilePath As String, ByRef fieldSeparator As String, ByRef dblTWS_BIN() As Double, ByRef dblTWA_BIN() As Double, ByRef bFirstRowIsTWA As Boolean, ByRef bTWS_Asc As Boolean, ByRef bTWA_Asc As Boolean, ByRef Err As String) As Boolean
        Return modUtilities.ReadTxtFile_GetSettings(FilePath, fieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
    End Function

    ''' <summary>
    ''' Works like ReadFileAdrena, but starts with an empty separator passed by reference so the
    ''' settings reader can supply it.
    ''' </summary>
    Function ReadFileOther(ByVal FilePath As String, ByRef Err As String) As Boolean
        Dim dblTWS_BIN() As Double = Nothing
        Dim dblTWA_BIN() As Double = Nothing

        Err = ""
        'Read settings
        Dim fieldSeparator As String = ""
        Dim bFirstRowIsTWA, bTWS_Asc, bTWA_Asc As Boolean
        Dim bRes As Boolean = modUtilities.ReadTxtFile_GetSettings(FilePath, fieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
        If Not bRes Then Return False
        Return LoadOtherFile(FilePath, fieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)

    End Function

    Private Function LoadOtherFile(ByVal FilePath As String, ByVal fieldSeparator As String, ByVal dblTWS_BIN() As Double, ByVal dblTWA_BIN() As Double, ByVal bFirstRowIsTWA As Boolean, ByVal bTWS_Asc As Boolean, ByVal bTWA_Asc As Boolean, ByRef Err As String) As Boolean
        Dim strMat(,) As String = Nothing
        Dim i, j As Integer

        bLoaded = False

        strMat = modUtilities.ReadTxtFile_BinFile(FilePath, fieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)
        If Err <> "" OrElse IsNothing(strMat) Then GoTo Jump_Error
        Reset()

        For i = 0 To UBound(dblTWS_BIN)
            For j = 0 To UBound(dblTWA_BIN)
                Try
                    Dim dblVal As Double = strMat(i, j)
                    AddValue(dblTWS_BIN(i), dblTWA_BIN(j), dblVal)
                Catch ex As Exception 'When not convertible to double
                End Try
            Next
        Next
        bLoaded = True
        Return True

Jump_Error:
        Return False

    End Function

    ''' <summary>
    ''' Shows and returns the same message and always fails.
    ''' </summary>
    Private Function ReadFileDisabled(ByVal FilePath As String, ByRef Err As String) As Boolean

        MsgBox(A.t.ex(6182))
        Err = A.t.ex(6182)
        Return False

    End Function

    ''' <summary>
    ''' Builds a new interpolator from the current samples; any failure, including a missing array,
    ''' is returned through err with False, and b3DInterpolationDone stays False.
    ''' </summary>
    Public Function Initialize3DInterpolation(Optional ByRef err As String = "") As Boolean
        'added 3.0
        b3DInterpolationDone = False
        Try
            err = ""
            If IsNothing(mTWS) OrElse IsNothing(mTWA) OrElse IsNothing(mVal) Then
                Throw New System.Exception(A.t.ex(6259))
            End If

            'Initialize 3D Interpolation
            Interp = New clRadialBasisInterp2D
            Dim dblTWA() As Double
            ReDim dblTWA(UBound(mTWA))
            For i As Integer = 0 To UBound(mTWA)
                ' Angles are divided by 10 before fitting, so 90° enters the surface as 9; every
                ' evaluation method must apply the same scale to its TWA argument.
                dblTWA(i) = mTWA(i) / 10
            Next
            ' mTWS and mVal are passed as they are, and only the scaled copy of the angles is new.
            Dim bres As Boolean = Interp.XYZData(mTWS, dblTWA, mVal, err)
            If bres = False Then Throw New Exception(err)
            b3DInterpolationDone = True
            Return True
        Catch ex As Exception
            err = ex.Message
        End Try

        Return False
    End Function

    Function Eval(ByVal dblTWS As Double, ByVal dblTWA As Double) As Double
        Return Get3DInterpolation(dblTWS, dblTWA)
    End Function

    ''' <summary>
    ''' Calls Interp without checking b3DInterpolationDone, so Initialize3DInterpolation must have
    ''' succeeded first.
    ''' </summary>
    Public Function Get3DInterpolation(ByVal dblTWS As Double, ByVal dblTWA As Double) As Double

        Dim dblTWA10 As Double
        dblTWA10 = dblTWA / 10
        Return Interp.Eval(dblTWS, dblTWA10)
    End Function

    Public Function GetTWSDeriv(ByVal dblTWS As Double, ByVal dblTWA As Double) As Double
        Return Interp.EvalDerivX(dblTWS, dblTWA / 10)
    End Function

    Public Function GetTWADeriv(ByVal dblTWS As Double, ByVal dblTWA As Double) As Double
        ' The surface's second input is TWA/10, so by the chain rule d/dTWA equals the surface
        ' Y-derivative times 1/10.
        Return Interp.EvalDerivY(dblTWS, dblTWA / 10) / 10
    End Function

    ''' <summary>
    ''' Indexes the first TWS value, so it needs loaded data; each row is built from that speed's
    ''' own angle list using exact GetValue lookups.
    ''' </summary>
    Public Sub DebugDisplay()
        Dim dblTWS() As Double = GetTWSValues()
        Dim dblTWA() As Double = GetTWAValues(dblTWS(0))
        Dim l As String = A.t.ex(6389)
        For i As Integer = 0 To UBound(dblTWA)
            l = l & dblTWA(i) & A.t.ex(2711)
        Next
        For i As Integer = 0 To UBound(dblTWS)
            dblTWA = GetTWAValues(dblTWS(i))
            l = dblTWS(i) & A.t.ex(2711)
            For j As Integer = 0 To UBound(dblTWA)
                l = l + Format(GetValue(dblTWS(i), dblTWA(j)), A.t.ex(6394)) & A.t.ex(2711)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Passes the interpolator's progress counts through unchanged as this class's Progress event.
    ''' </summary>
    Private Sub Interp_ProgressPctg(ByVal count As Integer, ByVal Total As Integer) Handles Interp.ProgressPctg
        RaiseEvent Progress(count, Total)
    End Sub

End Class
End Namespace
