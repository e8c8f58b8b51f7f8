' Helpers for building Excel sheets with EPPlus: converting column numbers to and from letters,
' reading the installed Excel version from the registry, drawing borders and rectangle shapes,
' writing a 2D string array into cells, and mixing colours. Each routine takes the target
' ExcelWorksheet and 1-based row and column numbers, so callers can mix them freely. Most drawing
' routines swallow exceptions, so a bad range leaves the sheet unchanged without reporting an
' error.
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing
Imports OfficeOpenXml.Drawing.Chart
Imports OfficeOpenXml.Style

Public Module modExcelUtilities

    ''' <summary>
    ''' All four ARGB parts are zero, so alpha 0 sets it apart from the opaque black that AddColours
    ''' and SubtractColours return.
    ''' </summary>
    Public NO_COLOUR As Color = Color.FromArgb(0, 0, 0, 0)

    ''' <summary>
    ''' Probes HKCU Office keys for each major number from 5 to 30 and keeps the highest whose
    ''' excel\registration subkey opens. For example, if 14 and 15 exist the result is 15; if none
    ''' open it stays 0.
    ''' </summary>
    Public Function GetExcelVersion() As Integer

        Dim regKey As String = "software\microsoft\office\"
        Dim iVersion As Integer = 0
        For i = 5 To 30

            Try
                Dim sKey As String = regKey & i & "\excel\registration"
                Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regKey & i & "\excel\registration", False)
                    If Not IsNothing(rk) Then
                        iVersion = Math.Max(iVersion, i)
                    End If
                End Using
            Catch ex As Exception
            End Try

        Next

        Return iVersion

    End Function

    ''' <summary>
    ''' Turns a GetExcelVersion result into a label. 0 means no key was found, numbers below 12 give
    ''' "pre2007", and any other unlisted number gets the number appended.
    ''' </summary>
    Public Function ExcelVersionString(iXLversion As Integer) As String

        Select Case iXLversion
            Case 0
                Return "none"
            Case 12
                Return "2007"
            Case 14
                Return "2010"
            Case 15
                Return "2013"
            Case Else
                If iXLversion < 12 Then
                    Return "pre2007"
                Else
                    Return "post2013 (v" & iXLversion
                End If
        End Select

    End Function

    ''' <summary>
    ''' Converts a 1-based column number to letters by recursing on the zero-based value. 28 gives
    ''' iA=27, which splits into XLNumberToLetter(1)="A" and XLNumberToLetter(2)="B", so the result
    ''' is "AB". 26 gives "Z", 27 gives "AA", and 0 gives "".
    ''' </summary>
    Public Function XLNumberToLetter(i As Integer) As String

        Dim s As String

        Dim sAlphabet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

        Dim iA As Integer = i - 1

        If i = 0 Then
            XLNumberToLetter = ""
        ElseIf iA > 25 Then
            s = XLNumberToLetter(iA \ 26)
            XLNumberToLetter = s & XLNumberToLetter(iA Mod 26 + 1)
        Else
            XLNumberToLetter = Mid(sAlphabet, iA + 1, 1)
        End If

    End Function
    ''' <summary>
    ''' The inverse of XLNumberToLetter: it takes the last letter plus 26 times the value of the
    ''' rest. "AB" gives 2 + 26*1 = 28. Lowercase works through UCase, since Asc("A") - 64 = 1.
    ''' </summary>
    Public Function XLLetterToNumber(ByVal s As String) As Integer
        If s.Length = 0 Then
            XLLetterToNumber = 0
        ElseIf s.Length = 1 Then
            XLLetterToNumber = Asc(UCase(s)) - 64
        Else
            XLLetterToNumber = XLLetterToNumber(Mid$(s, s.Length, 1)) _
                + 26 * XLLetterToNumber(Mid$(s, 1, s.Length - 1))
        End If
    End Function

    ''' <summary>
    ''' XLCol and iXLCol are short aliases for the two conversions above.
    ''' </summary>
    Public Function XLCol(col As Integer) As String

        XLCol = XLNumberToLetter(col)

    End Function

    Public Function iXLCol(col As String) As Integer

        iXLCol = XLLetterToNumber(col)

    End Function

    ''' <summary>
    ''' VB's RGB packs red in the low byte (R + G*256 + B*65536), the same OLE order that
    ''' ColorTranslator.FromOle reads in FromRGB. Opaque colours therefore round-trip, but alpha is
    ''' dropped.
    ''' </summary>
    Public Function ToRGB(ByVal colour As Color) As Integer
        Return RGB(colour.R, colour.G, colour.B)
    End Function

    Public Function FromRGB(ByVal rgb_ As Integer) As Color
        Return ColorTranslator.FromOle(rgb_)
    End Function

    Public Sub DrawXLFrame(ws As ExcelWorksheet, xlRange As String, lineStyle_ As ExcelBorderStyle, colour As Color)

        Try
            ws.Cells(xlRange).Style.Border.BorderAround(lineStyle_, colour)
        Catch ex As Exception
        End Try

    End Sub

    Public Sub DrawXLFrame(ws As ExcelWorksheet, row0 As Integer, col0 As Integer, row1 As Integer, col1 As Integer, lineStyle_ As ExcelBorderStyle, colour As Color)

        Try
            ws.Cells(row0, col0, row1, col1).Style.Border.BorderAround(lineStyle_, colour)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sets only the left border of the single column col0 across rows row0 to row1.
    ''' </summary>
    Public Sub DrawXLLeftEdge(ws As ExcelWorksheet, row0 As Integer, col0 As Integer, row1 As Integer, lineStyle_ As ExcelBorderStyle, colour As Color)

        Try
            ws.Cells(row0, col0, row1, col0).Style.Border.Left.Style = lineStyle_
            ws.Cells(row0, col0, row1, col0).Style.Border.Left.Color.SetColor(colour)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes arr2D with element (0,0) at 1-based cell (iRow,jCol) and does nothing if either
    ''' position is below 1 or the array is Nothing. Nothing elements leave their cell untouched.
    ''' </summary>
    Public Sub Array2DToExcelWorkSheet(ws As ExcelWorksheet, iRow As Integer, jCol As Integer, arr2D(,) As String)

        If jCol > 0 AndAlso iRow > 0 Then
            If Not IsNothing(arr2D) Then

                Dim widthfact As Double = 4 / 3

                Try

                    For i = 0 To arr2D.GetLength(0) - 1
                        For j = 0 To arr2D.GetLength(1) - 1
                            If Not IsNothing(arr2D(i, j)) Then

                                If arr2D(i, j) = "" Then

                                    ws.Cells(iRow + i, jCol + j).Value = ""

                                ElseIf IsNumeric(arr2D(i, j)) AndAlso Not arr2D(i, j).Contains("Â°") Then   ' strings of form "35.0Â°C" won't be handled as a number

                                    ' Numeric text is stored as a Double, so Excel treats it as a
                                    ' number, not text.
                                    ws.Cells(iRow + i, jCol + j).Value = CDbl(arr2D(i, j))

                                ElseIf arr2D(i, j).Contains(vbLf) Then

                                    ' Multi-line text is split on LF. Segments starting with the
                                    ' marker string are added as 8-point rich text with their own
                                    ' LF prefix, while the other segments are joined back into the
                                    ' cell value.
                                    Dim sSegments() As String = Split(arr2D(i, j), vbLf)
                                    Dim longest As Integer = sSegments(0).Length

                                    ws.Cells(iRow + i, jCol + j).Value = ""

                                    For k = 0 To UBound(sSegments)
                                        If sSegments(k).ToString.StartsWith("Â°F ") Then
                                            ws.Cells(iRow + i, jCol + j).RichText.Add(vbLf & sSegments(k).ToString).Size = 8
                                        Else
                                            If sSegments(k).Length > longest Then
                                                longest = sSegments(k).Length
                                            End If
                                            ws.Cells(iRow + i, jCol + j).Value = ws.Cells(iRow + i, jCol + j).Value & IIf(k > 0, vbLf, "") & sSegments(k)
                                        End If
                                    Next

                                    ' Column width is set from the longest segment times 4/3 and
                                    ' is only ever widened. For example, segments "abc" and
                                    ' "longer text" give 11 * 4/3 ≈ 14.67.
                                    If (longest * widthfact) > ws.Column(jCol + j).Width Then
                                        ws.Column(jCol + j).Width = longest * widthfact
                                    End If

                                    ws.Cells(iRow + i, jCol + j).Style.WrapText = True

                                Else

                                    If arr2D(i, j).ToString.StartsWith("Â°F ") Then
                                        ws.Cells(iRow + i, jCol + j).RichText.Add(arr2D(i, j).ToString).Size = 8
                                    Else
                                        ws.Cells(iRow + i, jCol + j).Value = arr2D(i, j)
                                    End If

                                    If (arr2D(i, j).Length * widthfact) > ws.Column(jCol + j).Width Then
                                        ws.Column(jCol + j).Width = arr2D(i, j).Length * widthfact
                                    End If

                                    ws.Cells(iRow + i, jCol + j).Style.WrapText = True

                                End If

                            End If
                        Next
                    Next

                    ' Centering covers the whole block, including cells skipped for Nothing. If an
                    ' exception occurs, the loop stops at Debugger.Break and this step is not
                    ' reached.
                    ws.Cells(iRow, jCol, iRow + arr2D.GetLength(0) - 1, jCol + arr2D.GetLength(1) - 1).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center
                    ws.Cells(iRow, jCol, iRow + arr2D.GetLength(0) - 1, jCol + arr2D.GetLength(1) - 1).Style.VerticalAlignment = ExcelVerticalAlignment.Center

                Catch ex As Exception
                    Debugger.Break()
                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' Averages two colours channel by channel and makes the result opaque. The "/" gives a Double
    ''' that Integer assignment rounds to even, so (200,100,0) with (100,50,255) gives (150,75,128).
    ''' A channel that comes out as 1 is forced to 0.
    ''' </summary>
    Public Function AddColours(col1 As Color, col2 As Color) As Color

        Try

            Dim A As Integer = 255
            Dim R As Integer = (CInt(col1.R) + col2.R) / 2
            Dim G As Integer = (CInt(col1.G) + col2.G) / 2
            Dim B As Integer = (CInt(col1.B) + col2.B) / 2

            R = Math.Max(0, R)
            R = Math.Min(255, R)
            If R = 1 Then
                R = 0
            End If

            G = Math.Max(0, G)
            G = Math.Min(255, G)
            If G = 1 Then
                G = 0
            End If

            B = Math.Max(0, B)
            B = Math.Min(255, B)
            If B = 1 Then
                B = 0
            End If

            AddColours = Color.FromArgb(A, R, G, B)

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Undoes AddColours: if FromColour is the average of X and SubtractColour, then X = 2*From -
    ''' Subtract. From 150 and Subtract 200 give 100, while From 50 and Subtract 200 give -100,
    ''' which clamps to 0. A result of 1 again becomes 0.
    ''' </summary>
    Public Function SubtractColours(SubtractColour As Color, FromColour As Color) As Color

        Dim A, R, G, B As Integer

        A = 255
        R = 2 * FromColour.R - SubtractColour.R
        G = 2 * FromColour.G - SubtractColour.G
        B = 2 * FromColour.B - SubtractColour.B

        R = Math.Max(0, R)
        R = Math.Min(255, R)
        If R = 1 Then
            R = 0
        End If

        G = Math.Max(0, G)
        G = Math.Min(255, G)
        If G = 1 Then
            G = 0
        End If

        B = Math.Max(0, B)
        B = Math.Min(255, B)
        If B = 1 Then
            B = 0
        End If

        Return Color.FromArgb(A, R, G, B)

    End Function

    ''' <summary>
    ''' Builds an Excel number format with intDecimals zeros after the point, so 3 gives "0.000". A
    ''' negative count skips the loop and returns "0.".
    ''' </summary>
    Public Function DecimalsToNumberFormat(intDecimals As Integer) As String

        If intDecimals = 0 Then
            ' For example, 2 decimals gives "0.00".
            Return "0"
        Else
            Dim sPlaces As String = "0."
            For i As Int16 = 1 To intDecimals
                sPlaces = sPlaces & "0"
            Next i
            Return sPlaces
        End If

    End Function

    ''' <summary>
    ''' Adds a solid-filled rectangle whose top-left corner sits on cell (iRow,iCol). SetPosition
    ''' takes zero-based row and column with zero offsets, hence the -1. Any exception, for example
    ''' from AddShape, is swallowed, so the shape may be missing or only partly styled.
    ''' </summary>
    Public Sub DrawExcelRectangleShape(ws As ExcelWorksheet, name As String, iRow As Integer, iCol As Integer, width_ As Integer, height_ As Integer, colour As Color, borderColour As Color, borderLineWidth As Integer)

        Try

            Dim shp As OfficeOpenXml.Drawing.ExcelShape = ws.Drawings.AddShape(name, eShapeStyle.Rect)

            shp.Fill.Style = eFillStyle.SolidFill
            shp.Fill.Color = colour
            shp.SetSize(width_, height_)
            shp.SetPosition(iRow - 1, 0, iCol - 1, 0)
            shp.Border.LineStyle = OfficeOpenXml.Drawing.eLineStyle.Solid
            shp.Border.Width = borderLineWidth
            shp.Border.Fill.Color = borderColour

        Catch ex As Exception
        End Try

    End Sub

End Module
