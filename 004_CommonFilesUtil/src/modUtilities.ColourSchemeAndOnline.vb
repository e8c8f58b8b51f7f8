' Shared helpers for tinting images, NMEA checksums, a track bar that ignores focus,
' value-to-colour schemes saved to and loaded from XML, distance unit names, online checks and
' process memory text. The colour scheme keeps two parallel lists, sorted values and their
' colours. Its constructor, FromXml and Clone rebuild both lists together, so index i of one
' matches index i of the other, and GetColour, IsEqualTo, ToXml and the range properties read
' them. GetCheckSumLetters runs GetCheckSum and turns its hex digits into letters, and
' GetProcessMemoryX formats bytes through DataSize and FormattedNumber. The network helpers catch
' their exceptions and report failure as False or as a message in err.
Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Reflection
Imports Newtonsoft.Json.Linq
Imports System.Runtime.CompilerServices
Imports System.Net.Sockets

Partial Public Module modUtilities

    ''' <summary>
    ''' Tints an image with one colour, using each source pixel's red channel as brightness and
    ''' keeping its alpha. For example, a pixel with R=128 and col=(200,100,0) gives about
    ''' (100,50,0), while a fully transparent pixel becomes Color.Transparent. The image is read and
    ''' written pixel by pixel with GetPixel and SetPixel, so the time grows with the pixel count.
    ''' </summary>
    Public Function RecolorImage(img As Image, col As Color) As Image
        ' Works on a clone so the caller's image is only read; the clone is disposed before
        ' returning, and the new bitmap belongs to the caller.
        Dim bitSrc = DirectCast(img.Clone(), Bitmap)
        Dim bitDest = New Bitmap(bitSrc.Width, bitSrc.Height)
        Dim grDest = Graphics.FromImage(bitDest)
        For x = 0 To bitSrc.Width - 1
            For y = 0 To bitSrc.Height - 1
                Dim pix = bitSrc.GetPixel(x, y)
                If pix.A = 0 Then
                    pix = Color.Transparent
                Else
                    Dim alpha = pix.R / 255
                    Dim r = col.R * alpha
                    Dim g = col.G * alpha
                    Dim b = col.B * alpha
                    pix = Color.FromArgb(pix.A, r, g, b)
                End If
                bitDest.SetPixel(x, y, pix)
            Next y
        Next x
        grDest.Dispose()
        bitSrc.Dispose()
        Return bitDest
    End Function

    'https://www.codeproject.com/Articles/793862/NMEA-Generator-and-Validator-Class-in-VB-NET-4-0
    Public Function GetCheckSum(sentence As String) As String
        'calculates NMEA check sum

        'Send with $ and checksum, with checksum, without $
        'inc checksum, no $, with * and anything after
        If sentence.Contains("$") Then sentence = Mid(sentence, sentence.IndexOf("$"c) + 2)
        If sentence.Contains("*") Then sentence = Mid(sentence, 1, sentence.IndexOf("*"c))
        'sentence takes on form like "ABCA....F"
        'Result is hexadecimal checkum refered as FF
        'Ansi character set is used for sentence characters

        If sentence = "" Then Return ("Empty sentence passed")

        ' The checksum is the XOR of every character code. Convert.ToByte throws for characters
        ' above code 255, so only single-byte text is accepted.
        Dim BinarySum As Integer = Convert.ToByte(CChar(sentence(0)))
        Dim CalculatedCheckSum As String
        If sentence.Length > 1 Then
            For i As Integer = 1 To (sentence.Length - 1)
                BinarySum = BinarySum Xor Convert.ToByte(CChar(sentence(i)))
            Next
        End If

        ' Formats as two lower-case hex digits, e.g. 63 gives "3f".
        CalculatedCheckSum = BinarySum.ToString("x2")
        Return (CalculatedCheckSum)
    End Function

    Public Function GetCheckSumLetters(sentence As String) As String
        Return CheckSumToLetters(sentence)
    End Function

    ''' <summary>
    ''' Turns each of the two hex digits into a letter. Digits 0-9 become A-J, and A-F become K-P
    ''' because their code is shifted by 10. For example, "3F" gives "D" then "P", so the result is
    ''' "DP".
    ''' </summary>
    Private Function CheckSumToLetters(sentence As String) As String
        Dim InpChkSum = GetCheckSum(sentence).ToUpper

        Dim Res As String = ""
        For i = 1 To 2
            Dim LetterStr = Mid(InpChkSum, i, 1)
            If IsNumeric(LetterStr) Then
                Res &= Chr(Asc("A") + CInt(LetterStr))
            Else
                Res &= Chr(Asc(LetterStr) + 10)
            End If
        Next i
        Return Res
    End Function

    ''' <summary>
    ''' A track bar that drops WM_SETFOCUS messages before the base window procedure sees them, so
    ''' it does not take focus that way; all other messages pass through unchanged.
    ''' </summary>
    Public Class TrackBarWithoutFocus
        Inherits TrackBar
        Private Const WM_SETFOCUS As Integer = 7

        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg <> WM_SETFOCUS Then
                MyBase.WndProc(m)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Maps a number to a colour using sorted breakpoint values and one colour per value. The
    ''' colour either blends between the two neighbouring breakpoints or jumps from one step to the
    ''' next.
    ''' </summary>
    Public Class clCustColourScheme
        Private sValueArray As List(Of Double) = {0.0, 1.0}.ToList 'in order smallest -> largest
        Private cColourArray As List(Of Color) = {Color.Blue, Color.Red}.ToList
        Private bInterpolate As Boolean

        Public Sub New(minValue_ As Double, minValueColour_ As Color,
                       stepValue_ As List(Of Double), stepValueColour_ As List(Of Color),
                       maxValue_ As Double, maxValueColour_ As Color,
                       bInterpolate_ As Boolean)

            ' Makes sure max is above min, so min and max are always two separate keys and the
            ' scheme has at least two points.
            If maxValue_ <= minValue_ Then maxValue_ = minValue_ + 1 'safety check

            sValueArray = New List(Of Double)
            cColourArray = New List(Of Color)

            If IsNothing(stepValue_) Then stepValue_ = New List(Of Double)
            If IsNothing(stepValueColour_) Then stepValueColour_ = New List(Of Color)

            ' The dictionary drops repeated values. Its keys are sorted below because the
            ' dictionary keeps no order.
            Dim dVC As New Dictionary(Of Double, Color) 'for auto sorting
            dVC.Add(minValue_, minValueColour_)
            dVC.Add(maxValue_, maxValueColour_)

            'add step values
            If stepValue_.Count > 0 Then
                ' A step value is kept only if it lies strictly between min and max and is new.
                ' Its colour comes from the same index in stepValueColour_, so that list must be
                ' at least as long as the step list.
                For i = 0 To stepValue_.Count - 1
                    Dim stVal = stepValue_(i)

                    If dVC.ContainsKey(stVal) Then Continue For
                    If stVal <= minValue_ Then Continue For
                    If stVal >= maxValue_ Then Continue For

                    dVC.Add(stVal, stepValueColour_(i))
                Next i
            End If

            '...and sort into lists
            Dim valList = dVC.Keys.ToList
            valList.Sort()
            For i = 0 To valList.Count - 1
                sValueArray.Add(valList(i))
                cColourArray.Add(dVC(valList(i)))
            Next i

            bInterpolate = bInterpolate_
        End Sub

        ''' <summary>
        ''' Weighted average of two colours, channel by channel, with negative weights taken as
        ''' positive. When both weights are zero, the two colours count equally, which also avoids
        ''' dividing by zero.
        ''' </summary>
        Private Function BlendColours(col1 As Color, weight1 As Double,
                                      col2 As Color, weight2 As Double) As Color
            If weight1 < 0 Then weight1 = Math.Abs(weight1)
            If weight2 < 0 Then weight2 = Math.Abs(weight2)
            If weight1 = 0 And weight2 = 0 Then
                weight1 = 1
                weight2 = 1
            End If

            Dim a As Integer = col1.A * weight1 + col2.A * weight2
            Dim r As Integer = col1.R * weight1 + col2.R * weight2
            Dim g As Integer = col1.G * weight1 + col2.G * weight2
            Dim b As Integer = col1.B * weight1 + col2.B * weight2
            Dim totW As Double = (weight1 + weight2)
            ' Each channel sum is divided by the total weight and capped at 255 before building
            ' the colour.
            a = Math.Min(255, a / totW)
            r = Math.Min(255, r / totW)
            g = Math.Min(255, g / totW)
            b = Math.Min(255, b / totW)
            Return Color.FromArgb(a, r, g, b)
        End Function

        ''' <summary>
        ''' Values at or below the first breakpoint get the first colour, and values at or above the
        ''' last get the last colour. In between, the first breakpoint i with val &lt;= value(i)
        ''' decides the result.
        ''' </summary>
        Public Function GetColour(val As Double) As Color
            If sValueArray.Count = 0 Then Return Color.White
            If val <= sValueArray(0) OrElse sValueArray.Count = 1 Then Return cColourArray(0)
            If val >= sValueArray(sValueArray.Count - 1) Then Return cColourArray(cColourArray.Count - 1)

            If bInterpolate Then
                For i = 1 To sValueArray.Count - 1
                    If val <= sValueArray(i) Then
                        If bInterpolate Then
                            ' Each weight is the distance to the other end, so the nearer
                            ' breakpoint counts more. With 0 as Blue, 10 as Red and val=2.5, the
                            ' weights are 7.5 and 2.5, which gives about (64,0,191), mostly blue.
                            Dim weight1 = sValueArray(i) - val
                            Dim weight2 = val - sValueArray(i - 1)
                            Return BlendColours(cColourArray(i - 1), weight1, cColourArray(i), weight2)
                        Else
                            Return cColourArray(i)
                        End If
                    End If
                Next i
            Else
                If sValueArray.Count = 2 Then
                    If val < sValueArray(1) Then Return cColourArray(0)
                    Return cColourArray(1)
                End If

                ' In step mode each colour covers the range from its own value up to, but not
                ' including, the next value.
                For i = 1 To sValueArray.Count - 1
                    If val < sValueArray(i) Then Return cColourArray(i - 1)
                Next i
            End If

            Return cColourArray(cColourArray.Count - 1)
        End Function

        ''' <summary>
        ''' Default indexed property that compares two schemes. They are equal when the
        ''' interpolation flag, the counts and every value and colour at the same index all match.
        ''' Color equality also compares whether a colour is named, so Color.Red is not equal to the
        ''' same ARGB built with FromArgb.
        ''' </summary>
        Default Public ReadOnly Property IsEqualTo(ByVal col As clCustColourScheme) As Boolean
            Get
                If IsNothing(col) Then Return False
                If Not sValueArray.Count = col.sValueArray.Count Then Return False
                If Not cColourArray.Count = col.cColourArray.Count Then Return False
                If Not bInterpolate = col.bInterpolate Then Return False

                For i = 0 To sValueArray.Count - 1
                    If Not sValueArray(i) = col.sValueArray(i) Then Return False
                    If Not cColourArray(i) = col.cColourArray(i) Then Return False
                Next i

                Return True
            End Get
        End Property

        ''' <summary>
        ''' Builds a copy through the constructor, passing the inner breakpoints as steps. These lie
        ''' strictly between min and max, so all of them survive. The 10/20 defaults are used only
        ''' when fewer than two values are stored.
        ''' </summary>
        Public Function Clone() As clCustColourScheme
            Dim minVal As Double = 10
            Dim minValCol As Color = Color.GreenYellow
            Dim oLstMidVal As New List(Of Double)
            Dim oLstMidCol As New List(Of Color)
            Dim maxVal As Double = 20
            Dim maxValCol As Color = Color.Red
            Dim bInt As Boolean = bInterpolate

            If sValueArray.Count >= 2 Then
                minVal = sValueArray.First
                minValCol = cColourArray.First
                maxVal = sValueArray.Last
                maxValCol = cColourArray.Last

                If sValueArray.Count >= 3 Then
                    'at least 1 mid value
                    For iStVal = 1 To sValueArray.Count - 2
                        oLstMidVal.Add(sValueArray(iStVal))
                        oLstMidCol.Add(cColourArray(iStVal))
                    Next iStVal
                End If
            End If

            Return New clCustColourScheme(minVal, minValCol,
                                          oLstMidVal, oLstMidCol,
                                          maxVal, maxValCol, bInt)
        End Function


        Public ReadOnly Property MinValue As Double
            Get
                If sValueArray.Count = 0 Then Return 0
                Return sValueArray.First
            End Get
        End Property

        Public ReadOnly Property MaxValue As Double
            Get
                If sValueArray.Count = 0 Then Return 0
                Return sValueArray.Last
            End Get
        End Property

#Region "Serialization"
        ''' <summary>
        ''' Writes the interpolation flag as an attribute, then one SVC element per breakpoint with
        ''' its value and R, G, B. Alpha is not written. Any error stops the loop, and the elements
        ''' written so far are returned.
        ''' </summary>
        Public Function ToXml() As XElement
            Dim xElem, xElemCS As XElement
            Dim xAttb As XAttribute

            xElemCS = New XElement("CustColSch")
            xAttb = New XAttribute("GradBetween", bInterpolate)
            xElemCS.Add(xAttb)

            If sValueArray.Count = 0 Then
                Return xElemCS
            End If

            Try
                For iSVal = 0 To sValueArray.Count - 1
                    xElem = New XElement("SVC")
                    xElemCS.Add(xElem)

                    xAttb = New XAttribute("SVal", sValueArray.Item(iSVal))
                    xElem.Add(xAttb)

                    xAttb = New XAttribute("R", cColourArray.Item(iSVal).R)
                    xElem.Add(xAttb)
                    xAttb = New XAttribute("G", cColourArray.Item(iSVal).G)
                    xElem.Add(xAttb)
                    xAttb = New XAttribute("B", cColourArray.Item(iSVal).B)
                    xElem.Add(xAttb)
                Next iSVal
            Catch ex As Exception

            End Try

            Return xElemCS

        End Function

        ''' <summary>
        ''' Reads what ToXml writes. If there are no SVC elements, the current values and colours
        ''' are left as they are. Entries that are repeated or fail to parse are skipped, alpha is
        ''' set to 255, and fewer than two valid entries resets the scheme to 0 Blue and 1 Red.
        ''' </summary>
        Public Sub FromXml(xCS As XElement)
            If IsNothing(xCS) Then Return

            Try
                If (From attrib In xCS.Attributes Where attrib.Name = "GradBetween").Any Then
                    bInterpolate = CBool(xCS.Attribute("GradBetween").Value)
                End If
            Catch ex As Exception

            End Try

            If (From elem In xCS.Elements Where elem.Name = "SVC").Any Then
                'check has at least 2 elements...
                Dim dicValueColour As Dictionary(Of Double, Color) = New Dictionary(Of Double, Color)

                For Each xElem As XElement In xCS.Elements("SVC")
                    Try
                        ' XmlConvert reads the number the same way whatever the current culture
                        ' is, which matches how XAttribute writes a Double.
                        Dim sVal As Double = System.Xml.XmlConvert.ToDouble(xElem.Attribute("SVal").Value)
                        If dicValueColour.ContainsKey(sVal) Then Continue For 'No duplicates

                        Dim col As Color = Color.FromArgb(255,
                                                          CInt(xElem.Attribute("R").Value),
                                                          CInt(xElem.Attribute("G").Value),
                                                          CInt(xElem.Attribute("B").Value))
                        dicValueColour.Add(sVal, col)
                    Catch ex As Exception

                    End Try
                Next

                If dicValueColour.Count < 2 Then
                    'add defaults
                    sValueArray = {0.0, 1.0}.ToList
                    cColourArray = {Color.Blue, Color.Red}.ToList
                    Return
                End If

                'fine - let's rebuild
                sValueArray = dicValueColour.Keys.ToList() : sValueArray.Sort()
                cColourArray = New List(Of Color)
                For Each isVal In sValueArray
                    cColourArray.Add(dicValueColour.Item(isVal))
                Next
            End If

        End Sub
#End Region

    End Class

    ''' <summary>
    ''' The alias members share values with the short names, so any of these names gives the same
    ''' unit. Enum.ToString on a shared value may return any one of the names that have that value.
    ''' </summary>
    Public Enum DistanceUnitsEnum
        m = 0
        Nm = 1
        ft = 2
        BL = 3

        ' The names the other parts use for the same units.
        NauticalMiles = Nm
        Nautical = Nm
        WholeNM = Nm
        Feet = ft
    End Enum

#Region "InternetAvailability"
    ''' <summary>
    ''' Returns True only when a ping to a public host succeeds. Any exception, for example when no
    ''' network or name lookup is available, gives False.
    ''' </summary>
    Public Function InternetAvailable() As Boolean
        Dim bAv As Boolean = False
        Try
            bAv = My.Computer.Network.Ping("google.com")
        Catch ex As Exception

        End Try

        Return bAv
    End Function

    ''' <summary>
    ''' Downloads a JSON release description and returns name-to-value pairs. On any failure, err
    ''' gets the exception message and the function returns Nothing.
    ''' </summary>
    Public Function GetOnlineVersions(ByRef err As String) As Dictionary(Of String, String)
        err = ""

        Try
            Dim XML_def As String

            'https://stackoverflow.com/questions/28286794/the-request-was-aborted-could-not-create-ssl-tls-secure-channel-despite-setti
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            Dim Req = DirectCast(Net.WebRequest.Create("https://sourceforge.net/projects/canum2/best_release.json"), Net.HttpWebRequest)
            Using Resp = Req.GetResponse
                Using RespStream As Stream = Resp.GetResponseStream
                    Using iSR = New StreamReader(RespStream, System.Text.Encoding.ASCII)
                        XML_def = iSR.ReadToEnd

                        iSR.Close()
                        RespStream.Close()
                    End Using
                End Using
            End Using

            'Extract Final Versions
            Dim txt As String = XML_def
            ' Parsing is done by hand. It takes the text from the first "release", drops its first
            ' four characters, keeps it up to the first comma, then splits that on ';' into
            ' 'key:value' pairs.
            Dim jPos As Integer = InStr(txt, "release")
            txt = Mid(txt, jPos)
            txt = Mid(txt, 5)
            txt = Split(txt, ",")(0)

            Dim aV As String() = Split(txt, ";")
            Dim dRet As New Dictionary(Of String, String)

            For j = 0 To UBound(aV)
                Dim aJ() = Split(aV(j), ":")
                ' A repeated key, or a piece without ':', throws here and ends up in the catch
                ' below.
                dRet.Add(aJ(0), aJ(1))
            Next j

            Return dRet
        Catch ex As Exception
            err = ex.Message
            Return Nothing
        End Try

    End Function

#End Region

#Region "MemeUse"
    ''' <summary>
    ''' Runs the given query against the local WMI cimv2 namespace through late binding and reads
    ''' workingsetsize from each object returned, so the last one wins. An empty string is returned
    ''' when nothing is found or the size is zero.
    ''' </summary>
    Public Function GetProcessMemoryX(ByVal app_name As String) As String
        Dim app_mem As Double
        Dim safeName As String = app_name
        ' Backslashes and double quotes in the name are escaped because the name is placed inside
        ' a double-quoted literal together with ".exe".
        If safeName IsNot Nothing Then safeName = safeName.Replace("\", "\\").Replace("""", "\""")
        For Each proc In GetObject("winmgmts:\\.\root\cimv2").ExecQuery("ASsOCiaTE PRoCesS WhErE NAmE = """ & safeName & ".exe""")
            app_mem = proc.workingsetsize
        Next

        If app_mem > 0 Then
            Return DataSize(app_mem)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Uses the largest power of 1024 that fits, searching from the biggest suffix down. For
    ''' example, 5,242,880 bytes gives "5 MB", and values below 1 return an empty string.
    ''' </summary>
    Private Function DataSize(ByVal bytes As Double) As String
        Dim suffixes() As String = _
        {"B", "KB", "MB", "GB", "TB", "PB", "EB", "ZB", "YB"}
        Dim result As String = ""

        For i As Integer = suffixes.GetUpperBound(0) To 0 Step -1
            If (bytes >= Math.Pow(1024, i)) Then
                result = FormattedNumber(bytes / Math.Pow(1024, i)) & _
                    " " & suffixes(i)
                Exit For
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Uses default decimals from 100 up, one from 10 up, and two below 10. The text is converted
    ''' back to Double, so trailing zeros disappear, and 5.00 shows as 5.
    ''' </summary>
    Private Function FormattedNumber(ByVal value As Double) As Double
        Select Case value
            Case Is >= 100
                Return (FormatNumber(value, -1))
            Case Is >= 10
                Return (FormatNumber(value, 1))
            Case Else
                Return (FormatNumber(value, 2))
        End Select
    End Function

#End Region

End Module
