' Helpers for reading delimited text files, detecting their field and decimal separators, loading
' a two-axis bin table whose axes are named TWS and TWA, merging colour-scheme dictionaries, and
' copying, resizing or downloading images. The bin table loads in two passes that must run in
' order: ReadTxtFile_GetSettings finds the separator, both axes and their sort direction, and
' ReadTxtFile_BinFile then rereads the file to fill the grid; Read_BinFile chains the two. Both
' passes use legacy file number 1, so two loads must not overlap. Most functions report failure
' through a ByRef err string rather than by throwing.
Imports System.Math
Imports System.Security.Cryptography
Imports alglib
Imports System.IO
Imports System.Runtime.CompilerServices

Partial Public Module modUtilities

    ''' <summary>
    ''' Merges dcSource into dcDest. A key missing from dcDest gets a copy of the source scheme, so
    ''' later edits to the source do not reach the destination. For a key both share, each source
    ''' field's colour overwrites the destination's, and fields found only in dcDest stay as they
    ''' are. dcDest must not be Nothing, because only dcSource is checked.
    ''' </summary>
    Public Sub AddUpdateDictionaryOfColourSchemes(ByVal dcSource As Dictionary(Of String, ColourSchemeFromList), ByRef dcDest As Dictionary(Of String, ColourSchemeFromList))
        If IsNothing(dcSource) Then Exit Sub
        If dcSource.Count = 0 Then Exit Sub
        For Each key As String In dcSource.Keys
            If dcDest.ContainsKey(key) = False Then
                dcDest.Add(key, CType(dcSource(key).Copy, ColourSchemeFromList))
            Else
                For Each sfld As String In dcSource(key).Fields
                    ' A new field is added with Color.Blue only so that it exists; the next line
                    ' sets its real colour.
                    If dcDest(key).HasField(sfld) = False Then dcDest(key).AddField(sfld, Color.Blue)
                    dcDest(key).SetColour(sfld, dcSource(key).GetColour(sfld, False))
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans the file for the first line after SkipLines that looks like a labels row, and returns
    ''' it. LastLineNumRead comes back as the absolute number of the last line examined. On no
    ''' match, or any exception, it returns "" and sets err.
    ''' </summary>
    Public Function ReadLabelsLine(ByVal LogFilePath As String,
                                    ByVal SkipLines As Integer,
                                    ByVal ReadMaxNumLines As Integer,
                                    ByRef LastLineNumRead As Integer,
                                    ByRef err As String) As String

        Dim NumLinesRead As Integer
        Dim NumFieldsLabelsLine As Integer
        Dim str As String
        Dim MaxFieldsLabelsLine As Integer
        Dim NumFieldsLabelsLineIfMatchFound As Integer
        Dim MaxFieldsLabelsLineIfMatchFound As Integer
        Dim NumFieldsLabelsLineIfMatchFoundIsCorrect As Boolean
        Dim NumFieldsIsCorrect As Boolean
        err = ""

        Try

            If IO.File.Exists(LogFilePath) = False Then
                Throw New Exception(t.ex(4254)) 'The log file was not found
            End If

            If SkipLines < 0 Then SkipLines = 0
            LastLineNumRead = 0

            ' If no line is examined (empty file, or every line skipped), LastLineNumRead still
            ' reports SkipLines.
            LastLineNumRead = SkipLines + 0

            NumLinesRead = 0
            For Each line As String In File.ReadLines(LogFilePath)

                NumLinesRead += 1

                If SkipLines = 0 Then
                ElseIf NumLinesRead > SkipLines Then
                    'No need to process the line read now. It did not need to be skipped.
                Else
                    'Skip this line, it has already been read approved.
                    Continue For
                End If

                LastLineNumRead = NumLinesRead

                If ReadMaxNumLines > 0 Then
                    If LastLineNumRead > ReadMaxNumLines Then
                        Throw New Exception(t.ex(38975) + CStr(ReadMaxNumLines) + t.ex(38986))
                    End If
                End If

                ' Each line is filtered twice with different character sets. It counts as the
                ' labels line when the second result is longer than 5 characters and longer than
                ' the first.
                NumFieldsLabelsLine = RemoveIllegalCharacters(line.ToLower, t.ex(8690)).Length
                MaxFieldsLabelsLine = RemoveIllegalCharacters(line.ToLower, t.ex(39077)).Length

                If MaxFieldsLabelsLine > 5 And MaxFieldsLabelsLine > NumFieldsLabelsLine Then
                    Return line
                End If

            Next

            err = t.ex(39130)
            Return ""

        Catch ex As Exception

            err = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the text of the 1-based line LineNumber, or "" with err set. A missing file throws
    ''' to the caller, because the check sits outside the Try.
    ''' </summary>
    Public Function ReadLineFromFile(ByVal LogFilePath As String, ByVal LineNumber As Integer, ByRef err As String) As String

        Dim nThisLineNumber As Integer

        If IO.File.Exists(LogFilePath) = False Then Throw New Exception(t.ex(4254)) 'The log file was not found

        Try

            nThisLineNumber = 0
            For Each line As String In File.ReadLines(LogFilePath)
                nThisLineNumber = nThisLineNumber + 1
                If nThisLineNumber = LineNumber Then
                    Return line
                End If
            Next

            ' If the file has fewer lines than LineNumber, err gets t.ex(39189). The second branch
            ' is reached only when the file is empty and LineNumber is 0 or less.
            If nThisLineNumber < LineNumber Then
                err = t.ex(39189)
            ElseIf nThisLineNumber = 0 Then
                err = t.ex(39274)
            End If

            Return ""

        Catch ex As Exception

            err = ex.Message
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Loads a bin table in two passes: settings first, then the grid. It returns Nothing with Err
    ''' set if the settings pass fails. Errors from the grid pass come back through Err from
    ''' ReadTxtFile_BinFile.
    ''' </summary>
    Public Function Read_BinFile(ByVal FilePath As String, ByRef Err As String) As String(,)

        Dim dblTWS_BIN() As Double = Nothing
        Dim dblTWA_BIN() As Double = Nothing
        Dim bFirstRowIsTWA As Boolean
        Dim bTWS_Asc As Boolean
        Dim bTWA_Asc As Boolean
        Dim FieldSeparator As String = ""
        Err = ""

        Dim OK As Boolean = ReadTxtFile_GetSettings(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)

        If OK = False Then Return Nothing

        Return ReadTxtFile_BinFile(FilePath, FieldSeparator, dblTWS_BIN, dblTWA_BIN, bFirstRowIsTWA, bTWS_Asc, bTWA_Asc, Err)

    End Function


    ''' <summary>
    ''' Guesses the number format from character counts in the file. The t.ex(3543) count is
    ''' compared against the t.ex(2711) and t.ex(1449) counts, and the t.ex(8514) count is weighed
    ''' against the winner. On exception, err is set and the function falls through to the default
    ''' False.
    ''' </summary>
    Public Function FileRegionalSettingIsUS(ByVal filename As String, ByRef err As String) As Boolean

        err = ""

        Try

            Dim nDots As Integer = CountCharactersInFile(filename, t.ex(8514), 100)
            Dim nCommas As Integer = CountCharactersInFile(filename, t.ex(3543), 100)
            Dim nSemiColonsOrCommas As Integer = CountCharactersInFile(filename, t.ex(2711), 100)
            Dim nTabs As Integer = CountCharactersInFile(filename, t.ex(1449), 100)

            ' Ties and the all-zero case land in this branch, because nCommas is the only count
            ' excluded from it. Here the answer is True only when nDots exceeds nCommas.
            Dim nMaxSeparators As Integer = Max(Max(nCommas, nSemiColonsOrCommas), nTabs)
            If nMaxSeparators = nSemiColonsOrCommas Or nMaxSeparators = nTabs Then
                If nDots > nCommas Then
                    Return True 'Decimal separator is dot . => US
                Else
                    Return False 'Decimal separator is comma , and delimiter is ;    => Non US
                End If
            End If

            ' Reached only when nCommas is strictly the largest separator count. The answer is
            ' then True whenever nDots is at least as large as both other separator counts. For
            ' example, nCommas=50, nDots=10 and the other two at 0 give True.
            nMaxSeparators = Max(Max(nDots, nSemiColonsOrCommas), nTabs)
            If nMaxSeparators = nDots Then
                Return True 'Dot is decimal separator and delimiter is , semicolon or tab => US
            End If

            Return False

        Catch ex As Exception
            err = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Chooses the field separator as the most frequent of three candidate characters. Ties go to
    ''' t.ex(2711) first, then t.ex(1449), then t.ex(3543). A file where none occurs yields
    ''' t.ex(2711), and so does an exception, which also sets err.
    ''' </summary>
    Public Function GetFieldSeparator(ByVal filename As String, ByRef err As String) As String

        err = ""

        Try

            Dim nCommas As Integer = CountCharactersInFile(filename, t.ex(3543), 10000)
            Dim nSemiColonsOrCommas As Integer = CountCharactersInFile(filename, t.ex(2711), 10000)
            Dim nTabs As Integer = CountCharactersInFile(filename, t.ex(1449), 10000)

            Dim sep As String = ""

            Dim nMaxSeparators As Integer = Max(Max(nCommas, nSemiColonsOrCommas), nTabs)
            If nMaxSeparators = nSemiColonsOrCommas Then
                Return t.ex(2711)
            ElseIf nMaxSeparators = nTabs Then
                Return t.ex(1449)
            Else
                Return t.ex(3543)
            End If

        Catch ex As Exception
            err = ex.Message
            Return t.ex(2711)
        End Try

    End Function


    ''' <summary>
    ''' The same vote as GetFieldSeparator, but over an in-memory string and with t.ex(2714) as a
    ''' fourth candidate. Ties resolve in the order 2711, 1449, 2714, 3543. CChar keeps only the
    ''' first character of each t.ex value. An empty string gives all zeros and returns t.ex(2711).
    ''' </summary>
    Public Function GetFieldSeparatorFromText(str As String, ByRef err As String) As String

        err = ""

        Try

            Dim nCommas As Integer = (From ch In str Where (ch = CChar(t.ex(3543)))).Count
            Dim nSemiColonsOrCommas As Integer = (From ch In str Where (ch = CChar(t.ex(2711)))).Count
            Dim nSpaces As Integer = (From ch In str Where (ch = CChar(t.ex(2714)))).Count
            Dim nTabs As Integer = (From ch In str Where (ch = CChar(t.ex(1449)))).Count

            Dim sep As String = ""

            Dim nMaxSeparators As Integer = Max(Max(Max(nCommas, nSemiColonsOrCommas), nTabs), nSpaces)
            If nMaxSeparators = nSemiColonsOrCommas Then
                Return t.ex(2711)
            ElseIf nMaxSeparators = nTabs Then
                Return t.ex(1449)
            ElseIf nMaxSeparators = nSpaces Then
                Return t.ex(2714)
            Else
                Return t.ex(3543)
            End If

        Catch ex As Exception
            err = ex.Message
            Return t.ex(2711)
        End Try

    End Function

    ''' <summary>
    ''' Sets fldSep and decSep from file counts and returns "" on success, or the exception message,
    ''' in which case both stay "". The field separator follows the same tie order as
    ''' GetFieldSeparator.
    ''' </summary>
    Public Function GetFieldAndDecimalSeparator(ByVal filename As String, ByRef fldSep As String, ByRef decSep As String) As String

        Dim err As String = ""

        fldSep = ""
        decSep = ""

        Try

            Dim nCommas As Integer = CountCharactersInFile(filename, t.ex(3543), 10000)
            Dim nSemiColonsOrCommas As Integer = CountCharactersInFile(filename, t.ex(2711), 10000)
            Dim nTabs As Integer = CountCharactersInFile(filename, t.ex(1449), 10000)
            Dim nDots As Integer = CountCharactersInFile(filename, t.ex(8514), 10000)

            Dim nMaxSeparators As Integer = Max(Max(nCommas, nSemiColonsOrCommas), nTabs)

            ' When the field separator is t.ex(2711) or t.ex(1449), the decimal separator is
            ' t.ex(8514) only if nDots beats nCommas. When nCommas strictly leads, the decimal
            ' separator is fixed at t.ex(8514) without comparing.
            If nMaxSeparators = nSemiColonsOrCommas Then
                fldSep = t.ex(2711)
                If nDots > nCommas Then
                    decSep = t.ex(8514)
                Else
                    decSep = t.ex(3543)
                End If
            ElseIf nMaxSeparators = nTabs Then
                fldSep = t.ex(1449)
                If nDots > nCommas Then
                    decSep = t.ex(8514)
                Else
                    decSep = t.ex(3543)
                End If
            Else
                fldSep = t.ex(3543)
                decSep = t.ex(8514)
            End If

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Reads lines from open legacy file number h until one is not empty. It returns "" if only
    ''' empty lines remain before EOF, and Nothing if LineInput throws. Lines holding only spaces
    ''' count as non-empty.
    ''' </summary>
    Private Function ReadNextNonEmptyLine(ByVal h As Integer) As String

        Dim sLine As String = ""

        Do While sLine = "" And Not EOF(h)
            Try
                sLine = LineInput(h)
            Catch ex As Exception
                Return Nothing
            End Try
        Loop

        Return sLine

    End Function

    ''' <summary>
    ''' First pass over a bin file. It finds the header row, reads its numbers as one axis, and
    ''' reads the first cell of each following row as the other axis. Whichever axis has an end
    ''' value above 90 is taken as TWA. Both axes are returned ascending in dblTWS_BIN and
    ''' dblTWA_BIN, along with flags telling whether the file stored each one ascending.
    ''' ReadTxtFile_BinFile needs all these outputs, unchanged, to map cells.
    ''' </summary>
    Public Function ReadTxtFile_GetSettings(ByVal FilePath As String,
                                            ByRef FieldSeparator As String,
                                            ByRef dblTWS_BIN() As Double,
                                            ByRef dblTWA_BIN() As Double,
                                            ByRef bFirstRowIsTWA As Boolean,
                                            ByRef bTWS_Asc As Boolean,
                                            ByRef bTWA_Asc As Boolean,
                                            ByRef err As String) As Boolean

        Dim i As Integer
        Dim CurLine As String
        Dim arCurLine() As String
        Dim ar_TWS() As Double
        Dim nLine As Integer
        Dim arThirty() As Double
        Dim bNumericLineFound As Boolean

        Try

            dblTWS_BIN = Nothing
            dblTWA_BIN = Nothing

            err = ""

            ' A separator failure returns before file number 1 is opened, so nothing needs closing
            ' on this path.
            FieldSeparator = GetFieldSeparator(FilePath, err)
            If err <> "" Then
                Return False
            End If

            FileOpen(1, FilePath, OpenMode.Input, OpenAccess.Read)

            'Find the line that has numeric entries in arCurLine(1) arCurLine(2) arCurLine(3)
            CurLine = ReadNextNonEmptyLine(1)
            arCurLine = Split(CurLine, FieldSeparator)

            ' The header row is the first non-empty line with more than 3 fields whose fields 1 to
            ' 3 are numeric. Field 0 is treated as the corner cell. The search gives up after 100
            ' lines or at EOF.
            Do While nLine < 100 And Not EOF(1)
                If arCurLine Is Nothing = False Then
                    If arCurLine.Length > 3 Then
                        If IsNumeric(arCurLine(1)) = True And IsNumeric(arCurLine(2)) = True And IsNumeric(arCurLine(3)) = True Then
                            bNumericLineFound = True
                            Exit Do
                        End If
                    End If
                End If
                CurLine = ReadNextNonEmptyLine(1)
                arCurLine = Split(CurLine, FieldSeparator)
                nLine = nLine + 1
            Loop

            If bNumericLineFound = False Then
                Throw New Exception(t.ex(39307)) ' This is not a proper formatted TXTBinFile. Can not find numeric entries in the first 100 lines.
            End If

            'first line or column has TWS
            ReDim ar_TWS(UBound(arCurLine) - 1)

            ' ar_TWS holds header fields 1 to last, so its length is the field count minus one.
            For i = 1 To UBound(arCurLine)
                Try
                    ar_TWS(i - 1) = CDbl(arCurLine(i))
                Catch ex As Exception
                    Throw New Exception(t.ex(39455)) ' "Unable to read First Row (or Col) values as TWS values."
                End Try
            Next

            nLine = 0
            Try
                ' Data rows must have exactly one more field than the header has values, and a
                ' numeric first cell. Collection stops at the first row that breaks either rule,
                ' at an empty line, at EOF, or once nLine passes 180.
                Do
                    CurLine = ReadNextNonEmptyLine(1)
                    arCurLine = Split(CurLine, FieldSeparator)
                    If CurLine <> "" Then
                        If arCurLine Is Nothing Then Exit Do
                        If arCurLine.Length = ar_TWS.Length + 1 Then
                            If IsNumeric(arCurLine(0)) Then
                                If arThirty Is Nothing Then
                                    ReDim arThirty(0)
                                Else
                                    ' arThirty grows by one element per accepted row, with ReDim
                                    ' Preserve keeping the earlier values.
                                    ReDim Preserve arThirty(arThirty.Length)
                                End If
                                arThirty(UBound(arThirty)) = CDbl(arCurLine(0))
                            Else
                                'Exit here if the value in the next col is not numeric. This may be an export file.
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If
                    End If
                    nLine = nLine + 1
                Loop Until EOF(1) Or nLine > 180 Or CurLine = ""
            Catch ex As Exception
                Throw New Exception(t.ex(39605)) '"Unable to read TXTBinFile to determine [TWS]x[TWA] processing setting (First Row or First Col is TWS entries)."
            End Try

            FileClose(1)

            ' Fewer than 5 row labels, or 180 or more rows, is rejected.
            If nLine >= 180 OrElse arThirty Is Nothing OrElse arThirty.Length < 5 Then
                Throw New Exception(t.ex(39708)) '"Error processing [TWS]x[TWA] bin file. Not enough values for TWA found in the first column."
            End If

            ' The 90 threshold decides orientation, and only the first and last value of each axis
            ' are compared against it. If all four end values are below 90, neither axis can be
            ' identified as TWA.
            If ar_TWS(0) < 90 And ar_TWS(UBound(ar_TWS)) < 90 And arThirty(0) < 90 And arThirty(UBound(arThirty)) < 90 Then
                Throw New Exception(t.ex(39862)) '"Error processing [TWS]x[TWA] bin file. Not enough values for TWS found in the first row."
            End If

            If ar_TWS(0) > 90 Or ar_TWS(UBound(ar_TWS)) > 90 Then
                bFirstRowIsTWA = True
            Else
                bFirstRowIsTWA = False
            End If

            ' Direction is judged from the two ends only. A descending axis is copied in reverse,
            ' so the output is always ascending. For example, a first column of 20,16,12,8,6 gives
            ' bTWS_Asc=False and dblTWS_BIN=6,8,12,16,20.
            If bFirstRowIsTWA = True Then
                'First row is TWA. 
                'Colmn(0) is TWS
                bTWA_Asc = CBool(IIf(ar_TWS(0) < ar_TWS(UBound(ar_TWS)), True, False))
                bTWS_Asc = CBool(IIf(arThirty(0) < arThirty(UBound(arThirty)), True, False))
                ReDim dblTWS_BIN(UBound(arThirty))
                ReDim dblTWA_BIN(UBound(ar_TWS))
                For i = 0 To UBound(arThirty)
                    dblTWS_BIN(i) = arThirty(CInt(IIf(bTWS_Asc = True, i, UBound(arThirty) - i)))
                Next
                For i = 0 To UBound(ar_TWS)
                    dblTWA_BIN(i) = ar_TWS(CInt(IIf(bTWA_Asc = True, i, UBound(ar_TWS) - i)))
                Next
            Else
                'First Row is TWS
                'Column(0) is TWA
                bTWS_Asc = CBool(IIf(ar_TWS(0) < ar_TWS(UBound(ar_TWS)), True, False))
                bTWA_Asc = CBool(IIf(arThirty(0) < arThirty(UBound(arThirty)), True, False))
                ReDim dblTWS_BIN(UBound(ar_TWS))
                ReDim dblTWA_BIN(UBound(arThirty))
                For i = 0 To UBound(ar_TWS)
                    dblTWS_BIN(i) = ar_TWS(CInt(IIf(bTWS_Asc = True, i, UBound(ar_TWS) - i)))
                Next
                For i = 0 To UBound(arThirty)
                    dblTWA_BIN(i) = arThirty(CInt(IIf(bTWA_Asc = True, i, UBound(arThirty) - i)))
                Next
            End If

            ' The file was already closed above; this repeated close ignores any error.
            Try
                FileClose(1)
            Catch ex As Exception
            End Try

            err = ""

            Return True

        Catch ex As Exception
            Try
                FileClose(1)
            Catch ex2 As Exception
            End Try
            err = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Second pass: rereads the file and fills a string grid indexed (TWS bin, TWA bin) in the
    ''' ascending order of dblTWS_BIN and dblTWA_BIN. The arrays and flags must come from
    ''' ReadTxtFile_GetSettings for the same file. A missing file throws to the caller. Any other
    ''' failure returns Nothing with Err set.
    ''' </summary>
    Public Function ReadTxtFile_BinFile(ByVal FilePath As String,
                                        ByVal FieldSeparator As String,
                                        ByVal dblTWS_BIN() As Double,
                                        ByVal dblTWA_BIN() As Double,
                                        ByVal bFirstRowIsTWA As Boolean,
                                        ByVal bTWS_Asc As Boolean,
                                        ByVal bTWA_Asc As Boolean,
                                        ByRef Err As String) As String(,)

        Dim arThirty() As String
        Dim i As Integer
        Dim j As Integer
        Dim CurLine As String = ""
        Dim arCurLine() As String
        Dim TWS_BIN(,) As String
        Dim nLine As Integer = 0

        Err = ""

        If System.IO.File.Exists(FilePath) = False Then Throw New Exception(t.ex(4254)) 'The log file was not found

        Try

            'File is about to get opened here.. Make sure it was closed first. This is important for loading multiple files using threads.
            Try
                ' File number 1 is shared with ReadTxtFile_GetSettings, so it is closed first in
                ' case it is still open.
                FileClose(1)
            Catch ex As Exception
            End Try

            FileOpen(1, FilePath, OpenMode.Input, OpenAccess.Read)

            'Find the line that has numeric entries in arCurLine(1) arCurLine(2) arCurLine(3)
            CurLine = ReadNextNonEmptyLine(1)
            arCurLine = Split(CurLine, FieldSeparator)

            For nLine = 0 To 99
                If Not IsNothing(arCurLine) Then
                    ' Here the header row is matched by exact field count: one corner cell plus
                    ' one field per bin on the header axis. This match is stricter than the one
                    ' used by the settings pass.
                    If arCurLine.Length - 1 = IIf(bFirstRowIsTWA = True, dblTWA_BIN.Length, dblTWS_BIN.Length) Then
                        If IsNumeric(arCurLine(1)) = True And IsNumeric(arCurLine(2)) = True And IsNumeric(arCurLine(3)) = True Then
                            Exit For
                        End If
                    End If
                End If
                CurLine = ReadNextNonEmptyLine(1)
                arCurLine = Split(CurLine, FieldSeparator)
            Next

            ' nLine reaches 100 only when the loop ends without Exit For, meaning no header row
            ' was found.
            If nLine = 100 Then
                Throw New Exception(t.ex(40040)) ' This is not a proper formatted TXTBinFile. Can not find numeric entries in the first 100 lines.
            End If

            '.. The rest of the file is read in.
            ReDim TWS_BIN(UBound(dblTWS_BIN), UBound(dblTWA_BIN))

            ' With TWA on the header row, each following line is one TWS row. Cell j+1 skips the
            ' row label. Indices are mirrored for a descending axis. For example, with 3 TWS rows
            ' and bTWS_Asc=False, the first row read lands in index 2.
            If bFirstRowIsTWA = True Then
                For i = 0 To UBound(dblTWS_BIN)
                    ' This branch reads with LineInput, so an empty line here is taken as a data
                    ' row. The other branch skips empty lines.
                    CurLine = LineInput(1)
                    arCurLine = Split(CurLine, FieldSeparator)
                    For j = 0 To UBound(dblTWA_BIN)
                        TWS_BIN(CInt(IIf(bTWS_Asc = True, i, UBound(dblTWS_BIN) - i)), CInt(IIf(bTWA_Asc = True, j, UBound(dblTWA_BIN) - j))) = arCurLine(j + 1)
                    Next
                Next
            Else
                ' With TWS on the header row, each following line is one TWA row, and cells map
                ' the same way with the roles of i and j swapped.
                For j = 0 To UBound(dblTWA_BIN)
                    CurLine = ReadNextNonEmptyLine(1)
                    arCurLine = Split(CurLine, FieldSeparator)
                    For i = 0 To UBound(dblTWS_BIN)
                        TWS_BIN(CInt(IIf(bTWS_Asc = True, i, UBound(dblTWS_BIN) - i)), CInt(IIf(bTWA_Asc = True, j, UBound(dblTWA_BIN) - j))) = arCurLine(i + 1)
                    Next
                Next
            End If

            Try
                FileClose(1)
            Catch ex As Exception
            End Try

            Err = ""

            Return TWS_BIN

        Catch ex As Exception
            Try
                FileClose(1)
            Catch ex2 As Exception
            End Try
            Err = ex.Message
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds a date from the file name. It splits on t.ex(13337), then joins the first two parts
    ''' with t.ex(2714) after replacing t.ex(13449) with t.ex(13446) in the second part. An
    ''' unparsable result returns DateTime's default value. A name with fewer than two parts throws
    ''' inside the Try, sets err, and returns the default as well. err is left untouched on success.
    ''' </summary>
    Public Function GetImageVSparsDate(ByVal PicFile As String, ByRef err As String) As DateTime

        Try

            Dim ar() As String = Split(IO.Path.GetFileName(PicFile), t.ex(13337))

            If IsDate(ar(0) & t.ex(2714) & ar(1).Replace(t.ex(13449), t.ex(13446))) = True Then
                Return CDate(ar(0) & t.ex(2714) & ar(1).Replace(t.ex(13449), t.ex(13446)))
            Else
                Return CType(Nothing, DateTime)
            End If

        Catch ex As Exception
            err = ex.Message
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Copies pixels by locking both bitmaps in 24bpp. Both buffers then share one stride, because
    ''' the width and format match. For a width of 10, the stride is 30 bytes padded to 32, and Size
    ''' is 32 times the height. Any alpha channel is lost, since the format has none.
    ''' </summary>
    Public Function CloneImage(ByVal img As Bitmap) As Bitmap
        If IsNothing(img) Then Return Nothing
        Dim bmData As System.Drawing.Imaging.BitmapData = img.LockBits(New Rectangle(New System.Drawing.Point(0, 0), img.Size), Drawing.Imaging.ImageLockMode.ReadOnly, Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim Size As Long = bmData.Stride * img.Height
        ' VB array bounds are inclusive, so data has Size+1 bytes; only Size of them are copied.
        Dim data(Size) As Byte
        System.Runtime.InteropServices.Marshal.Copy(bmData.Scan0, data, 0, Size)
        img.UnlockBits(bmData)
        Dim rImage As New Bitmap(img.Width, img.Height)
        bmData = rImage.LockBits(New Rectangle(New System.Drawing.Point(0, 0), img.Size), Drawing.Imaging.ImageLockMode.WriteOnly, Drawing.Imaging.PixelFormat.Format24bppRgb)
        System.Runtime.InteropServices.Marshal.Copy(data, 0, bmData.Scan0, Size)
        rImage.UnlockBits(bmData)
        Return rImage
    End Function

    ''' <summary>
    ''' Scales imgOrg to fit inside MaxWidth by MaxHeight, keeping its aspect ratio. It may enlarge
    ''' smaller images. Example: 800x600 into 400x400 gives 800/400=2 versus 600/400=1.5, so scale
    ''' is 0.5 and the result is 400x300.
    ''' </summary>
    Public Function ResizeImage(ByVal imgOrg As Image, MaxHeight As Integer, MaxWidth As Integer) As Image

        '*** Calculate the necessary scaling percentage

        Dim scale As Double
        If imgOrg.Width / MaxWidth > imgOrg.Height / MaxHeight Then
            scale = MaxWidth / imgOrg.Width
        Else
            scale = MaxHeight / imgOrg.Height
        End If

        '*** Create the new bitmap and associated graphics object
        Dim bmp As Bitmap = New Bitmap(CInt(imgOrg.Width * scale), CInt(imgOrg.Height * scale))
        bmp.SetResolution(imgOrg.HorizontalResolution, imgOrg.VerticalResolution)

        Dim g As Graphics = Graphics.FromImage(bmp)

        '*** Set the properties for hi-quality images
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        '*** Draw the new image
        g.DrawImage(imgOrg, New Rectangle(0, 0, CInt(imgOrg.Width * scale), CInt(imgOrg.Height * scale)), 0, 0, imgOrg.Width, imgOrg.Height, GraphicsUnit.Pixel)

        '*** Clean up
        g.Dispose()
        ' The source image is disposed here, so callers must not use imgOrg after this call.
        imgOrg.Dispose()

        '*** Return the resized bitmap
        Return bmp

    End Function


    ''' <summary>
    ''' Scales a bitmap by scale_factor, so 200x100 at 0.5 becomes 100x50. The destination rectangle
    ''' is one pixel larger than the bitmap on each axis. On any exception, the same source instance
    ''' is returned unscaled.
    ''' </summary>
    Function ResizeBitmap(bm_source As Bitmap, scale_factor As Double) As Bitmap
        Try
            Dim newImage As New Bitmap(CInt(bm_source.Width * scale_factor), CInt(bm_source.Height * scale_factor))
            Dim g As Graphics = Graphics.FromImage(newImage)
            g.InterpolationMode = Drawing2D.InterpolationMode.High

            g.DrawImage(bm_source, 0, 0, newImage.Width + 1, newImage.Height + 1)
            g.Dispose()
            Return newImage

        Catch ex As Exception
            Return bm_source
        End Try
    End Function

    ''' <summary>
    ''' Downloads an image over HTTP. It returns the image only for a 200 status and Nothing
    ''' otherwise. Failures that GetResponse raises, which HttpWebRequest does for error statuses,
    ''' go to err.
    ''' </summary>
    Public Function GetImageFromURL(ByVal URL As String, ByRef err As String) As Image

        err = ""

        Try

            'Get the web image
            Dim Request As Net.HttpWebRequest = CType(Net.WebRequest.Create(URL), Net.HttpWebRequest)
            Dim Response As Net.HttpWebResponse = CType(Request.GetResponse(), Net.HttpWebResponse)
            If Request.HaveResponse Then
                If Response.StatusCode = Net.HttpStatusCode.OK Then
                    Return Image.FromStream(Response.GetResponseStream())
                End If
            End If

        Catch ex As Exception
            err = ex.Message
        End Try

        Return Nothing

    End Function


End Module
