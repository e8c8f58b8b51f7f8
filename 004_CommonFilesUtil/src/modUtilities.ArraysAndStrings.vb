Imports System.Runtime.CompilerServices
Imports TenTec.Windows.iGridLib

Partial Public Module modUtilities
    Public Function RunBatchFile(BatchFileName As String) As Boolean

        Dim MyProcessStartInfo As New ProcessStartInfo

        Try
            MyProcessStartInfo.FileName = BatchFileName
            MyProcessStartInfo.UseShellExecute = True
            Dim MyProcess As Process = Process.Start(MyProcessStartInfo)
            RunBatchFile = True
        Catch ex As Exception
            RunBatchFile = False
        End Try
    End Function

    Public Function CopyDictionaryOfColours(dic As Dictionary(Of String, Color)) As Dictionary(Of String, Color)
        Dim dcOut As New Dictionary(Of String, Color)

        If IsNothing(dic) OrElse dic.Count = 0 Then Return dcOut

        For Each key As String In dic.Keys
            dcOut.Add(key, dic(key))
        Next

        Return dcOut
    End Function

    Public Function CopyDictionaryOfColourSchemesFromList(dic As Dictionary(Of String, ColourSchemeFromList)) As Dictionary(Of String, ColourSchemeFromList)
        Dim dcOut As New Dictionary(Of String, ColourSchemeFromList)

        If IsNothing(dic) OrElse dic.Count = 0 Then Return dcOut

        For Each key As String In dic.Keys
            dcOut.Add(key, dic(key).Copy)
        Next

        Return dcOut
    End Function

    Public Function CopyDictionaryOfColours(dic As Dictionary(Of Integer, Color)) As Dictionary(Of Integer, Color)
        Dim dcOut As New Dictionary(Of Integer, Color)

        If IsNothing(dic) OrElse dic.Count = 0 Then Return dcOut

        For Each key As Integer In dic.Keys
            dcOut.Add(key, dic(key))
        Next

        Return dcOut
    End Function

    Public Function DictionaryOfColoursIsEqual(dic1 As Dictionary(Of String, Color), dic2 As Dictionary(Of String, Color)) As Boolean
        If IsNothing(dic1) And IsNothing(dic2) Then Return True
        If IsNothing(dic1) And Not IsNothing(dic2) Then Return False
        If IsNothing(dic2) And Not IsNothing(dic1) Then Return False
        If Not dic1.Count = dic2.Count Then Return False

        For Each key As String In dic1.Keys
            If Not dic2.ContainsKey(key) Then Return False
            If Not dic1(key) = dic2(key) Then Return False
        Next

        Return True
    End Function

    Public Sub AddUpdateDictionaryOfColours(dcSrc As Dictionary(Of String, ColourSchemeFromList), ByRef dcDest As Dictionary(Of String, ColourSchemeFromList))
        If IsNothing(dcSrc) OrElse dcSrc.Count = 0 Then Exit Sub
        If IsNothing(dcDest) Then dcDest = New Dictionary(Of String, ColourSchemeFromList)

        For Each key As String In dcSrc.Keys
            If Not dcDest.ContainsKey(key) Then
                dcDest.Add(key, dcSrc(key).Copy)
            Else
                If IsNothing(dcDest(key)) AndAlso Not IsNothing(dcSrc(key)) Then dcDest(key) = New ColourSchemeFromList(dcSrc(key))
                AddOrUpdateColourSchemesFromList(dcSrc(key), dcDest(key))
            End If
        Next
    End Sub

    Public Sub AddUpdateDictionaryOfColours(dcSrc As Dictionary(Of String, Color), ByRef dcDest As Dictionary(Of String, Color))
        If IsNothing(dcSrc) OrElse dcSrc.Count = 0 Then Exit Sub
        If IsNothing(dcDest) Then dcDest = New Dictionary(Of String, Color)

        For Each key As String In dcSrc.Keys
            If Not dcDest.ContainsKey(key) Then
                dcDest.Add(key, dcSrc(key))
            Else

            End If
        Next
    End Sub

    Public Sub AddOrUpdateColourSchemesFromList(src As ColourSchemeFromList, dest As ColourSchemeFromList)
        If IsNothing(src) OrElse Not src.HasFields Then Exit Sub

        If IsNothing(dest) Then
            dest = New ColourSchemeFromList(src)
        Else
            For Each key In src.Fields
                dest.RemoveField(key)
                dest.AddField(key, src.GetColour(key, False))
            Next
        End If
    End Sub

    '============================================================================================================
    ''
    ''	Name:		    ArrayRemoveDuplicates
    ''
    ''	Action:	    takes an array of doubles and removes all duplicate elements
    ''
    '============================================================================================================
    Public Function ArrayRemoveDuplicates(dblArr() As Double) As Double()
        If IsNothing(dblArr) Then Return Nothing
        If dblArr.Length = 1 Then Return dblArr

        Dim dblOut(UBound(dblArr)) As Double
        Dim intIdx As Integer = -1

        For i As Integer = 0 To UBound(dblArr)
            If Not dblOut.Take(intIdx + 1).Contains(dblArr(i)) Then
                'unique element
                intIdx += 1
                dblOut(intIdx) = dblArr(i)
            End If
        Next

        If intIdx = -1 Then Return Nothing

        ReDim Preserve dblOut(intIdx)
        ArrayRemoveDuplicates = dblOut
    End Function

    Public Function ArrayRemoveDuplicates(intArr() As Integer) As Integer()
        If IsNothing(intArr) Then Return Nothing
        If intArr.Length = 1 Then Return intArr

        Dim intOut(UBound(intArr)) As Integer
        Dim intIdx As Integer = -1

        For i As Integer = 0 To UBound(intArr)
            If Not intOut.Take(intIdx + 1).Contains(intArr(i)) Then
                'unique element
                intIdx += 1
                intOut(intIdx) = intArr(i)
            End If
        Next

        If intIdx = -1 Then Return Nothing

        ReDim Preserve intOut(intIdx)
        ArrayRemoveDuplicates = intOut
    End Function

    Public Function ArrayRemoveDuplicates(lngArr() As Long) As Long()
        If IsNothing(lngArr) Then Return Nothing
        If lngArr.Length = 1 Then Return lngArr

        Dim lngOut(UBound(lngArr)) As Long
        Dim intIdx As Integer = -1

        For i As Integer = 0 To UBound(lngArr)
            If Not lngOut.Take(intIdx + 1).Contains(lngArr(i)) Then
                'unique element
                intIdx += 1
                lngOut(intIdx) = lngArr(i)
            End If
        Next

        If intIdx = -1 Then Return Nothing

        ReDim Preserve lngOut(intIdx)
        ArrayRemoveDuplicates = lngOut
    End Function

    '============================================================================================================
    ''
    ''	Name:		IntegerArray_Reorder2
    ''
    ''	Action:	    reorders two integer arrays contextually so that values in the second array follow the same reordering
    ''              of the first, working with the first as the one for ordering.
    ''              NOTE this procedure returns the Ordered intArr and also intArr2 by reference!!
    ''
    '============================================================================================================
    Public Function IntegerArray_Reorder2(intArr() As Integer, ByRef intArr2() As Integer) As Integer()
        If IsNothing(intArr) Then Return Nothing
        If intArr.Length = 1 Then Return intArr

        Dim intFirstArr(UBound(intArr)) As Integer
        Dim intOrderArr(UBound(intArr)) As Integer

        For i As Integer = 0 To UBound(intArr)
            intFirstArr(i) = intArr(i)
            intOrderArr(i) = intArr(i)
        Next

        System.Array.Sort(intFirstArr, intArr)
        System.Array.Sort(intOrderArr, intArr2)

        Return intArr
    End Function

    Public Sub RemoveIndexOverlap(ByRef i0() As Integer, ByRef i1() As Integer)
        'THIS FUNCTION takes two arrays of indexes and removes any overlap between
        'indexes which overlaps or coincides
        'i0 and i1 form a pair, such that
        'i1 is always > i0.
        'Each sequence i0,i1,i0+1,i1+1 etc. represents a sequence which must end before the next sequence begins
        'If a sequence ends in the following sequence or the latter lies wholly within the earlier this procedure
        'removes the offending index from the array and returns the corrected arrays.
        If IsNothing(i0) OrElse IsNothing(i1) Then Exit Sub
        If Not i0.Length = i1.Length Then Exit Sub
        If i0.Length = 1 Then Exit Sub

        Dim blnCorrectionNeeded As Boolean = False
        While Not blnCorrectionNeeded
            blnCorrectionNeeded = True
            For i = 0 To UBound(i0) - 1
                If Not i1(i) < i0(i + 1) Then
                    blnCorrectionNeeded = False 'there has to be at least one more round of checking as the offending i1(i) must be replaced by the current i1(i+1)
                    i1(i) = Math.Max(i1(i), i1(i + 1))
                    If Not i + 2 > UBound(i0) Then
                        For j As Integer = i + 2 To UBound(i0)
                            i0(j - 1) = i0(j)
                            i1(j - 1) = i1(j)
                        Next
                    End If

                    ReDim Preserve i0(UBound(i0) - 1)
                    ReDim Preserve i1(UBound(i0))
                    Exit For
                End If
            Next i
        End While
    End Sub

    Public Function IsNumeric(val As String) As Boolean
        Dim dblValue As Double
        Return Double.TryParse(val, dblValue)
    End Function

    Public Function ConvertToDate(ByVal str As String, ByVal format As String) As Date
        Select Case format
            Case "yyyy-mm-dd"
                Dim V() As String = Split(str, "-")
                Try
                    If CInt(V(0)) < 1900 Or CInt(V(0)) > 2100 Then Throw New Exception
                    If CInt(V(1)) < 1 Or CInt(V(1)) > 12 Then Throw New Exception
                    If CInt(V(2)) < 1 Or CInt(V(2)) > 31 Then Throw New Exception

                    ConvertToDate = CDate(str)
                Catch ex As Exception
                    ConvertToDate = Nothing
                End Try
                Exit Function

        End Select

        ConvertToDate = Nothing
    End Function


    Public Function RemoveFirstLastSpecialCharacter(ByVal InputString As String, ByVal SpecialCharacter As String) As String

        Dim StringToProcess As String
        Dim StringOut As String
        StringToProcess = InputString

        If StringToProcess = "" Then
            RemoveFirstLastSpecialCharacter = ""
            Exit Function
        End If

        ' Remove first special Characters
        While StringToProcess <> "" AndAlso Mid(StringToProcess, 1, 1) = SpecialCharacter
            StringToProcess = Mid(StringToProcess, 2)
        End While

        If StringToProcess = "" Then
            RemoveFirstLastSpecialCharacter = ""
            Exit Function
        End If

        ' Remove last special Characters
        While StringToProcess <> "" AndAlso Mid(StringToProcess, StringToProcess.Length, 1) = SpecialCharacter
            StringToProcess = Mid(StringToProcess, 1, StringToProcess.Length - 1)
        End While

        StringOut = StringToProcess
        Return StringOut
    End Function


    Public Function RemoveFirstLastSpecialCharacter(ByVal InputString As String, ByVal SpecialCharacters() As String) As String

        Dim StringToProcess As String
        Dim StringOut As String
        StringToProcess = InputString

        If StringToProcess = "" Then
            RemoveFirstLastSpecialCharacter = ""
            Exit Function
        End If

        ' Remove first special Characters
        While StringToProcess <> "" AndAlso SpecialCharacters.Contains(Mid(StringToProcess, 1, 1))
            StringToProcess = Mid(StringToProcess, 2)
        End While

        If StringToProcess = "" Then
            RemoveFirstLastSpecialCharacter = ""
            Exit Function
        End If

        ' Remove last special Characters
        While StringToProcess <> "" AndAlso SpecialCharacters.Contains(Mid(StringToProcess, StringToProcess.Length, 1))
            StringToProcess = Mid(StringToProcess, 1, StringToProcess.Length - 1)
        End While

        StringOut = StringToProcess
        Return StringOut

    End Function


    Public Function FormatParagraph(ByVal paragraph As String, ByVal ParagraphLength As Integer) As String

        Dim strArr() As String = {vbTab, vbNullChar, vbCr, vbLf, vbCrLf}
        'Remove from the beginning a potential special character
        paragraph = RemoveFirstLastSpecialCharacter(paragraph, strArr)

        paragraph = paragraph.Replace(vbCr, " ")                                              'vbCr carriage return
        paragraph = paragraph.Replace(vbLf, vbCrLf)                                           'vbLf line feed
        While paragraph.Contains(vbCrLf & vbCrLf & vbCrLf)
            paragraph = paragraph.Replace(vbCrLf & vbCrLf & vbCrLf, vbCrLf)
        End While

        Dim strLines() As String = Split(paragraph, vbCrLf)
        If IsNothing(strLines) Then Return ""

        Dim tmpString As String = ""
        Dim FormatedString As String = ""

        For i As Integer = 0 To UBound(strLines)
            If strLines(i) = "" OrElse strLines(i) = Chr(0) Then Continue For

            If tmpString.Length + strLines(i).Length + 1 >= ParagraphLength Then
                FormatedString = FormatedString & vbCr & RemoveFirstLastSpecialCharacter(tmpString, strArr)
                tmpString = ""
            End If
            tmpString = tmpString & vbCrLf & strLines(i)
        Next

        If Not tmpString = "" Then
            FormatedString = FormatedString & vbCr & RemoveFirstLastSpecialCharacter(tmpString, strArr)
        End If

        FormatedString = RemoveFirstLastSpecialCharacter(FormatedString, strArr)

        FormatParagraph = FormatedString
    End Function

    Public Function SplitSentence(ByVal inputString As String, ByVal MaxLength As String, ByRef RemainingString As String) As String

        Dim tmpString As String = ""
        Dim Parts() As String
        Dim i As Integer = 0

        If inputString.Length <= CDbl(MaxLength) Then
            RemainingString = ""
            SplitSentence = inputString
            Exit Function
        End If

        If InStr(inputString, vbCrLf) = 0 Then
            RemainingString = Mid(inputString, CInt(CDbl(MaxLength) + 1))
            SplitSentence = Mid(inputString, 1, CInt(MaxLength))
            Exit Function
        End If

        Parts = Split(inputString, vbCrLf)

        While (tmpString & IIf(tmpString <> "", vbCrLf, "") & Parts(i)).Length <= MaxLength
            tmpString = tmpString & IIf(tmpString <> "", vbCrLf, "") & Parts(i)
            i = i + 1
        End While

        RemainingString = ""
        If Not i > UBound(Parts) Then
            For j As Integer = i To UBound(Parts)
                RemainingString = RemainingString & (IIf(RemainingString <> "", vbCrLf, "") + Parts(j))
            Next
        End If

        SplitSentence = tmpString
    End Function

    Public Function AddSpacesBefore(ByVal str As String, ByVal TotalLength As Integer) As String
        If str.Length >= TotalLength Then
            Return Mid(str, 1, TotalLength)
        End If

        While str.Length < TotalLength
            str = " " & str
        End While

        Return str
    End Function


    Public Function StringArray_ReorderAlphabetically(strArr() As String) As String()
        If IsNothing(strArr) Then Return Nothing
        If strArr.Length = 1 Then Return strArr

        Dim strFirstArr(UBound(strArr)) As String

        For i As Integer = 0 To UBound(strArr)
            strFirstArr(i) = strArr(i).ToUpper
        Next

        System.Array.Sort(strFirstArr, strArr)

        Return strArr
    End Function

    '============================================================================================================
    ''
    ''	Name:		StringArray_ReorderAlphabetically2
    ''
    ''	Action:	    reorders two arrays of related strings (first argument being a string array and second an
    ''                     array of any other type e.g. the first array may contain column names, and the second
    ''                     an array of adress indexes of the column names, or the two arrays may contain station
    ''                     names and colours respectively. This means that regardless of the subsequent reordering
    ''                     of the first array, alphabetically or otherwise, the related items in the second array
    ''                     follow the same reordering, no matter how many times the first array changes.
    ''
    ''             The second can be of any type but ready made procs exist for the listed types.
    ''
    ''               $ string, & string, e.g. array of station names with respective colours
    ''               % integer, & integer interger array
    ''               ? double
    ''               ! single precision real (e.g. typically the input array for a trendline for example)
    ''               # object, ? Boolean, @ Byte
    ''
    ''             NOTE this procedure returns the Ordered arrays  by REFERENCE!!
    ''
    '============================================================================================================
    Public Function StringArray_ReorderAlphabetically2(strArr() As String, ByRef strArr2() As String) As String()
        If IsNothing(strArr) Then Return Nothing
        If strArr.Length = 1 Then Return strArr

        Dim strFirstArr(UBound(strArr)) As String
        Dim strOrderArr(UBound(strArr)) As String

        For i As Integer = 0 To UBound(strArr)
            strFirstArr(i) = strArr(i).ToUpper
            strOrderArr(i) = strArr(i).ToUpper
        Next

        System.Array.Sort(strFirstArr, strArr)
        System.Array.Sort(strOrderArr, strArr2)

        Return strArr
    End Function

    '============================================================================================================
    ''
    ''	Name:		StringArray_ReorderAlphabetically2
    ''
    ''	Action:	    reorders an array of station names alphabetically and the related array of colours
    ''              in the same way.
    ''
    ''----------------------------------------------------------------------------------------------------------------------------------------
    Public Function StringArray_ReorderAlphabetically2(strArr() As String, ByRef colColour() As Color) As String()
        If IsNothing(strArr) Then Return Nothing
        If strArr.Length = 1 Then Return strArr

        Dim strFirstArr(UBound(strArr)) As String
        Dim strOrderArr(UBound(strArr)) As String

        For i As Integer = 0 To UBound(strArr)
            strFirstArr(i) = strArr(i).ToUpper
            strOrderArr(i) = strArr(i).ToUpper
        Next

        System.Array.Sort(strFirstArr, strArr)
        System.Array.Sort(strOrderArr, colColour)

        Return strArr
    End Function

    '===============================================================================================
    ''
    ''	Name:		StringArray_ReorderNumerically
    ''
    ''	Action:	    reorders a string array contextually. Takes a string array
    ''              and a numeric array containing the values belonging to the items in the first array.
    ''              Both arrays are reordered by the values of the numeric array.
    ''
    ''             NOTE this procedure returns the Ordered strArr BY REFERENCE!!
    ''
    '===============================================================================================
    Public Function StringArray_ReorderNumerically(strArr() As String, ByRef numbers() As Integer) As String()
        If IsNothing(strArr) Then Return Nothing
        If strArr.Length = 1 Then Return strArr

        System.Array.Sort(numbers, strArr)

        Return strArr
    End Function

    Public Function StringList_ReorderNumerically(strArr As List(Of String), ByRef numbers As List(Of Integer)) As List(Of String)
        If IsNothing(strArr) OrElse strArr.Count = 0 Then Return Nothing
        If strArr.Count = 1 Then Return strArr

        Dim strItems() As String = strArr.ToArray
        Dim intNumbers() As Integer = numbers.ToArray

        System.Array.Sort(intNumbers, strItems)

        numbers = intNumbers.ToList()

        Return strItems.ToList
    End Function

    Public Function StringArray_ReorderNumerically(strArr() As String, ByRef numbers() As Long) As String()
        If IsNothing(strArr) Then Return Nothing
        If strArr.Length = 1 Then Return strArr

        System.Array.Sort(numbers, strArr)

        Return strArr
    End Function

    Public Function StringArray_ReorderNumerically(strArr() As String, ByRef numbers() As Double) As String()
        If IsNothing(strArr) Then Return Nothing
        If strArr.Length = 1 Then Return strArr

        System.Array.Sort(numbers, strArr)

        Return strArr
    End Function

    '
    '============================================================================================================
    ''
    ''	Name:		StringArray_RemoveDuplicates
    ''
    ''	Action:	    takes an array of strings and removes all duplicate elements
    ''
    '============================================================================================================
    Public Function StringArray_RemoveDuplicates(strArr() As String) As String()
        If IsNothing(strArr) Then Return Nothing
        If strArr.Length = 1 Then Return strArr

        Dim lstarr As New List(Of String)
        lstarr.AddRange(strArr)

        lstarr = lstarr.Distinct.ToList
        Return lstarr.ToArray

    End Function

    '============================================================================================================
    ''
    ''	Name:		StringArray_RemoveEmptyString
    ''
    ''	Action:	    takes an array of strings and removes all empty string elements
    ''
    '============================================================================================================
    Public Function StringArray_RemoveEmptyString(strArr() As String) As String()
        If IsNothing(strArr) Then Return Nothing

        Return strArr.Where(Function(x) x <> "").ToArray
    End Function

    Public Function XLNumToChar(base As String, num As Integer) As String
        '--------------------------------------------------------------------------------------------------------------
        '
        'Returns the character "num" numbers along from the character "base". This function is useful for
        'excel column letters given column addresses. For example: XLNumToChar("A", 1) returns "B" etc.
        '
        '--------------------------------------------------------------------------------------------------------------
        Dim blackchar As Integer
        Try
            blackchar = Asc(base)

            XLNumToChar = Chr(blackchar + num)
        Catch ex As Exception
            XLNumToChar = ""
        End Try
    End Function

    Public Function IsLetter(c As String) As Boolean
        If IsNothing(c) OrElse c = "" Then Return False

        If c.Length = 1 Then
            Return Asc(c.ToUpper) >= 65 And Asc(c.ToUpper) <= 90
        Else
            Return IsLetter(Mid(c, 1, 1)) And IsLetter(Mid(c, 2))
        End If
    End Function

    Private Function CipherSimple(strIn As String, blnEncrypt As Boolean) As String
        ' blnEncrypt=True: encrypting; blnEncrypt=False: decrypting

        'declarations required below
        Dim x As Integer
        Dim y As Integer
        Dim s As String

        If strIn.Length = 0 Then
            CipherSimple = ""
            Exit Function
        End If

        If strIn.Length = 1 And Not blnEncrypt Then
            CipherSimple = ""
            Exit Function
        End If

        'For decrypting
        Dim index As Integer

        If blnEncrypt Then
            'encrypting
            Randomize()
            index = CInt(Int(128 * Rnd())) + 50
            s = strIn
        Else
            'decrypting
            index = Asc(Mid(strIn, 1, 1))
            s = Mid(strIn, 2)
        End If

        For x = 1 To Len(s)
            y = Asc(Mid(s, x, 1)) + IIf(blnEncrypt, 1, -1) * (128 + index * x)
            While y > 255
                y -= 255
            End While
            While y < 0
                y += 255
            End While
            Mid(s, x, 1) = Chr(y)
        Next

        If blnEncrypt Then s = Chr(index) & s
        CipherSimple = s
    End Function


    Public Function EncryptSimple(Text As String) As String
        Return CipherSimple(Text, True)
    End Function

    Public Function DecryptSimple(Text As String) As String
        Return CipherSimple(Text, False)
    End Function

    Public Function RemoveIllegalCharacters(str As String, validChars As String) As String
        Return RemoveIllegalCharacters(str, validChars, "")
    End Function

    Public Function RemoveIllegalCharacters(str As String, Optional validChars As String = "", Optional invalidChars As String = "") As String
        '------------------------------------------------------------------------------------------------
        '
        'Removes all illegal characters from the string str. If validChars is populated it is an
        'exhaustive list of permissable characters (case sensitive) and every character of str not in
        'it is removed. If invalidChars is populated every character of str found in it is removed.
        'If both are populated both filters are applied. If both remain the default "" then str is
        'passed through unchanged.
        '
        '------------------------------------------------------------------------------------------------
        Dim strOut As String = ""

        If IsNothing(str) OrElse str.Length = 0 Then Return ""

        If Not validChars = "" Then
            For i As Integer = 1 To str.Length
                If validChars.Contains(Mid(str, i, 1)) Then
                    strOut = strOut & Mid(str, i, 1)
                End If
            Next
        Else
            strOut = str
        End If

        str = strOut : strOut = ""
        If Not invalidChars = "" Then
            For i As Integer = 1 To str.Length
                If Not invalidChars.Contains(Mid(str, i, 1)) Then
                    strOut = strOut & Mid(str, i, 1)
                End If
            Next
        Else
            strOut = str
        End If

        RemoveIllegalCharacters = strOut
    End Function

    Public Function ReplaceIllegalCharacters(str As String, validChars As String, replaceWith As String) As String
        '------------------------------------------------------------------------------------------------
        '
        'Removes any characters in str which are not identified as valid (permissable) in the string
        'validChars and replaces them with the character(s) held in the string replaceWith.
        '
        '------------------------------------------------------------------------------------------------
        Dim strOut As String = ""

        If IsNothing(str) OrElse str.Length = 0 Then Return ""

        For i As Integer = 1 To str.Length
            If Not validChars.Contains(Mid(str, i, 1)) Then
                strOut = strOut & replaceWith
            Else
                strOut = strOut & Mid(str, i, 1)
            End If
        Next

        ReplaceIllegalCharacters = strOut
    End Function

End Module
