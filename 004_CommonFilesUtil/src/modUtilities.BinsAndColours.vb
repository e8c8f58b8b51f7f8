' Handles three jobs: setting up a per-user application data folder by moving data out of a
' machine-wide one, mapping measured values onto discrete bins, and building, blending and
' comparing System.Drawing colours. The bin helpers share one convention: a bins array of centres
' in increasing order, and a bounds array one entry longer, as built by GetBinBounds or
' GetTWABinBounds. In that bounds array, entries i and i+1 normally enclose centre i. GetBin,
' GetBin_index and the GetBound_Bin pair look values up against those two arrays, and CheckWindBin
' validates a bins array before it is used. The colour helpers are independent functions, except
' for the recursive pair that sorts values while keeping a colour array in step.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Xml.Serialization
Imports TenTec.Windows.iGridLib
Imports System.Media
Imports System.Math
Partial Public Module modUtilities

    ''' <summary>
    ''' Returns the appName folder under the user's ApplicationData root for rootDir, creating it if
    ''' needed. If the folder already exists it is returned at once. Otherwise, when a machine-wide
    ''' source folder exists, its data is copied in, a shortcut is made, the data is copied to a
    ''' second common folder, and the source is deleted. err is replaced with a new list on each
    ''' call, and every failure is appended to it. A path is returned even after failures.
    ''' </summary>
    Public Function GetAppDataDir(ByVal appName As String, ByVal rootDir As String, ByRef err As List(Of String)) As String
        Dim appDataDir = ""
        Try
            err = New List(Of String)
            ' The root folder is created first so that the appName subfolder can be created
            ' beneath it.
            appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & String.Format(t.ex(38331), rootDir)
            If Not (System.IO.Directory.Exists(appDataDir)) Then
                Dim di As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(appDataDir)

            End If
            ' From here appDataDir is the appName folder. Because an existing folder ends the
            ' call, the migration below runs only on a call that finds it missing.
            appDataDir = String.Format(t.ex(38340), appDataDir, appName)
            If (System.IO.Directory.Exists(appDataDir)) Then
                Return appDataDir
            End If

            Dim dirAD As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(appDataDir)
            ' srcDir is where data to migrate is looked for. If it does not exist, the newly
            ' created empty user folder is returned.
            Dim srcDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & String.Format(t.ex(38355), rootDir, appName)
            If Not (System.IO.Directory.Exists(srcDir)) Then
                Return appDataDir
            End If
            Dim errMsg As String = ""
            Dim succ = CopyFolderRecursive(srcDir, appDataDir, errMsg)
            ' On a failed copy it returns before the source is deleted, so the only copy of the
            ' data is kept. The user folder made above goes again, so the next call copies anew.
            If Not (succ) Then
                err.Add(t.ex(38372) & errMsg)
                DeleteDirectoryRecursive(appDataDir, errMsg)
                Return appDataDir
            End If

            errMsg = ""
            ' A shortcut to the user folder is placed under CommonApplicationData, named with the
            ' application's major version. A failure here only adds a message and does not stop
            ' the migration.
            succ = CreateFolderShortcut(appDataDir, Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & String.Format(t.ex(38495), rootDir, appName, My.Application.Info.Version.Major), errMsg)
            If Not (succ) Then
                err.Add(t.ex(38530) & errMsg)
            End If

            ' The same source data also goes to a second folder under CommonApplicationData, built
            ' from rootDir and appName. Both levels are created first so the copy has a target.
            Dim commonAppDataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & String.Format(t.ex(38593), rootDir)
            If (Not System.IO.Directory.Exists(commonAppDataDir)) Then
                Dim dirCAD As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(commonAppDataDir)
            End If
            commonAppDataDir = String.Format(t.ex(38340), commonAppDataDir, appName)
            If (Not System.IO.Directory.Exists(commonAppDataDir)) Then
                Dim dirADad As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(commonAppDataDir)

            End If
            errMsg = ""
            ' If this copy fails, the source is not deleted. A later call will not retry, because
            ' the user folder now exists and returns early.
            succ = CopyFolderRecursive(srcDir, commonAppDataDir, errMsg)
            If Not (succ) Then
                err.Add(t.ex(38616) & errMsg)
                Return appDataDir
            End If

            errMsg = ""
            ' The source is removed only after both copies have succeeded.
            succ = DeleteDirectoryRecursive(srcDir, errMsg)
            If Not (succ) Then
                err.Add(t.ex(38748) & errMsg)
            End If

        Catch ex As Exception
            ' Any exception adds a message built from ex.Message, and the call then returns
            ' whatever path appDataDir held at that point.
            err.Add(String.Format(t.ex(38819), ex.Message))
        End Try
        Return appDataDir
    End Function

    ''' <summary>
    ''' Moves BSP from the measured point (TWS, TWA) to the bin point (TWSb, TWAb) with a
    ''' first-order step, using the polar's partial derivatives taken at the bin point. Angles are
    ''' compared by absolute value, so negative and positive TWA are treated alike. Example: BSP 6,
    ''' TWS 11, TWSb 10, TWS derivative 0.2, equal angles: 6 + (10 - 11) * 0.2 = 5.8.
    ''' </summary>
    Public Function ComputeBSP_Bin(BSP As Double, TWS As Double, TWA As Double, TWSb As Double, TWAb As Double, cPerfPolar As JalneRel.clPolar) As Double
        Try
            Dim BSPb, DrvTWS_Bin, DrvTWA_Bin As Double
            DrvTWS_Bin = cPerfPolar.GetTWSDeriv(TWSb, Abs(TWAb))
            DrvTWA_Bin = cPerfPolar.GetTWADeriv(TWSb, Abs(TWAb))
            BSPb = BSP + (TWSb - TWS) * DrvTWS_Bin + (Abs(TWAb) - Abs(TWA)) * DrvTWA_Bin
            ' Negative results are clamped to 0. The value -1 comes back only when something
            ' throws, for example a Nothing cPerfPolar.
            BSPb = Max(BSPb, 0)
            Return BSPb
        Catch ex As Exception
            Return -1.0
        End Try
    End Function

    ''' <summary>
    ''' Returns the bin centre that val falls into. Values at or below the first centre, or at or
    ''' above the last, clamp to the end centres. Otherwise the half-open interval [BIN_BOUND(i),
    ''' BIN_BOUND(i+1)) picks BIN(i). Example: BIN {6,10,14}, bounds {0,8,12,28}: val 9 fails at i=0
    ''' (9 &lt; 8 is false), matches at i=1, and returns 10; val 3 returns 6.
    ''' </summary>
    Public Function GetBin(ByVal val As Double, ByVal BIN As Double(), ByVal BIN_BOUND As Double()) As Double
        If val <= BIN(0) Then
            Return BIN(0)
        ElseIf val >= BIN(UBound(BIN)) Then
            Return BIN(UBound(BIN))
        Else
            For i As Integer = 0 To UBound(BIN_BOUND) - 1
                If val >= BIN_BOUND(i) And val < BIN_BOUND(i + 1) Then
                    Return BIN(i)
                End If
            Next
        End If
        ' Reached only when no interval holds val, such as a NaN, which fails every comparison
        ' above.
        Return BIN(UBound(BIN))
    End Function

    ''' <summary>
    ''' Splits val on the separator from t.ex(1449) and parses each piece with CDbl, which follows
    ''' the current culture. If any piece fails to parse, including the single empty piece from an
    ''' empty string, the result is Nothing rather than a partial array.
    ''' </summary>
    Public Function GetBinsFromText(ByVal val As String) As Double()
        Dim BIN As Double()
        Try
            Dim str As String() = Split(val, t.ex(1449))
            ReDim BIN(UBound(str))
            For i As Int32 = 0 To UBound(str)
                BIN(i) = CDbl(str(i))
            Next
        Catch ex As Exception
            Return Nothing
        End Try

        Return BIN

    End Function

    ''' <summary>
    ''' Accepts only a non-null array of at least three strictly increasing values. The reason for a
    ''' rejection is thrown, caught, and copied into err, while err is left untouched on success.
    ''' Example: {4,4,8} fails at i=0, because 4 &lt;= 4.
    ''' </summary>
    Public Function CheckWindBin(ByVal twsbin As Double(), ByRef err As String) As Boolean
        Try
            If IsNothing(twsbin) Then Throw New Exception(t.ex(38872))
            If twsbin.Length < 3 Then
                Throw New Exception(t.ex(38891))
            End If
            For i As Integer = 0 To UBound(twsbin) - 1
                If twsbin(i + 1) <= twsbin(i) Then
                    Throw New Exception(t.ex(38944))
                End If
            Next
            Return True
        Catch ex As Exception
            err = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Works exactly like GetBin but returns the bin's index instead of its centre. With BIN
    ''' {6,10,14} and bounds {0,8,12,28}, val 13 matches at i=2, and any val of 14 or more returns 2
    ''' through the clamp.
    ''' </summary>
    Public Function GetBin_index(ByVal val As Double, ByVal BIN As Double(), ByVal BIN_BOUND As Double()) As Integer
        If val <= BIN(0) Then
            Return 0
        ElseIf val >= BIN(UBound(BIN)) Then
            Return UBound(BIN)
        Else
            For i As Integer = 0 To UBound(BIN_BOUND) - 1
                If val >= BIN_BOUND(i) And val < BIN_BOUND(i + 1) Then
                    Return i
                End If
            Next
        End If
        Return UBound(BIN)
    End Function

    ''' <summary>
    ''' Returns the pair of adjacent bounds that encloses val. Values outside the outer bounds get
    ''' the first or last pair. The bounds array needs at least two entries. Example: bounds
    ''' {0,8,12,28}: val 9 gives {8,12}, and val 30 gives {12,28}.
    ''' </summary>
    Public Function GetBound_Bin(ByVal val As Double, ByVal BIN_BOUND As Double()) As Double()
        Dim ind(1) As Integer
        Dim bnds(1) As Double
        If val <= BIN_BOUND(0) Then
            bnds(0) = BIN_BOUND(0)
            bnds(1) = BIN_BOUND(1)
            Return bnds
        ElseIf val >= BIN_BOUND(UBound(BIN_BOUND)) Then
            bnds(0) = BIN_BOUND(UBound(BIN_BOUND) - 1)
            bnds(1) = BIN_BOUND(UBound(BIN_BOUND))
            Return bnds
        End If
        ' The two-element ind declared above is replaced by the array that GetBound_Bin_index
        ' returns.
        ind = GetBound_Bin_index(val, BIN_BOUND)
        bnds(0) = BIN_BOUND(ind(0))
        bnds(1) = BIN_BOUND(ind(1))
        Return bnds
    End Function

    ''' <summary>
    ''' This is the index form of GetBound_Bin, and the two indices it returns are always adjacent
    ''' (i and i+1). The final fallback, used when no interval matches (for example a NaN), returns
    ''' the last pair.
    ''' </summary>
    Public Function GetBound_Bin_index(ByVal val As Double, ByVal BIN_BOUND As Double()) As Integer()
        Dim ind(1) As Integer
        If val <= BIN_BOUND(0) Then
            ind(0) = 0
            ind(1) = 1
            Return ind
        End If
        If val >= BIN_BOUND(UBound(BIN_BOUND)) Then
            ind(0) = UBound(BIN_BOUND) - 1
            ind(1) = UBound(BIN_BOUND)
            Return ind
        End If
        For i As Integer = 0 To UBound(BIN_BOUND) - 1
            If val >= BIN_BOUND(i) And val < BIN_BOUND(i + 1) Then
                ind(0) = i
                ind(1) = i + 1
                Return ind
            End If
        Next
        ind(0) = UBound(BIN_BOUND) - 1
        ind(1) = UBound(BIN_BOUND)
        Return ind
    End Function

    ''' <summary>
    ''' Builds n+1 bounds for n centres. Inner bounds are midpoints of neighbouring centres, the top
    ''' bound is twice the last centre, and at least two centres are required. For increasing
    ''' centres, both branches below give a lower bound of 0, since a negative first centre minus
    ''' half a gap stays negative before Max. Example: {6,10,14} gives {0,8,12,28}.
    ''' </summary>
    Public Function GetBinBounds(ByVal dblBIN As Double()) As Double()
        If IsNothing(dblBIN) Then Return Nothing
        Dim bnd(UBound(dblBIN) + 1) As Double
        bnd(0) = Max(dblBIN(0) - (dblBIN(1) - dblBIN(0)) / 2, 0)
        If dblBIN(0) < 0 Then
            bnd(0) = Max(dblBIN(0) - (dblBIN(1) - dblBIN(0)) / 2, 0)
        Else
            bnd(0) = 0
        End If
        For J As Integer = 0 To UBound(dblBIN) - 1
            bnd(J + 1) = (dblBIN(J) + dblBIN(J + 1)) / 2
        Next
        bnd(UBound(bnd)) = dblBIN(UBound(dblBIN)) * 2
        Return bnd
    End Function

    ''' <summary>
    ''' TWS bounds use the generic builder unchanged, so their top bound is twice the last centre.
    ''' </summary>
    Public Function GetTWSBinBounds(ByVal dblTWSBIN As Double()) As Double()
        Return GetBinBounds(dblTWSBIN)
    End Function
    ''' <summary>
    ''' Uses the same lower bound and midpoints as GetBinBounds, but caps the top at 180 unless the
    ''' last centre is above 180, in which case it extends by half the last gap. Example:
    ''' {40,90,150} gives {0,65,120,180}, and {90,170,190} gives {0,130,180,200}.
    ''' </summary>
    Public Function GetTWABinBounds(ByVal dblTWABIN As Double()) As Double()
        If IsNothing(dblTWABIN) Then Return Nothing
        Dim bnd(UBound(dblTWABIN) + 1) As Double
        bnd(0) = Max(dblTWABIN(0) - (dblTWABIN(1) - dblTWABIN(0)) / 2, 0)
        If dblTWABIN(0) < 0 Then
            bnd(0) = Max(dblTWABIN(0) - (dblTWABIN(1) - dblTWABIN(0)) / 2, 0)
        Else
            bnd(0) = 0
        End If
        For J As Integer = 0 To UBound(dblTWABIN) - 1
            bnd(J + 1) = (dblTWABIN(J) + dblTWABIN(J + 1)) / 2
        Next
        If dblTWABIN(UBound(dblTWABIN)) > 180 Then
            bnd(UBound(bnd)) = dblTWABIN(UBound(dblTWABIN)) + (dblTWABIN(UBound(dblTWABIN)) - dblTWABIN(UBound(dblTWABIN) - 1)) / 2
        Else
            bnd(UBound(bnd)) = 180
        End If

        Return bnd
    End Function

    ''' <summary>
    ''' Splits the range into thirds and passes two inner stops, Cyan and Blue, between LightCyan at
    ''' minVal and DarkBlue at maxVal. An empty or inverted range is widened to one unit. Example:
    ''' min 0 and max 9 give stops at 3 and 6.
    ''' </summary>
    Public Function GetDefaultCustColourScheme_Current(ByVal minVal As Double, ByVal maxVal As Double) As clCustColourScheme
        If minVal >= maxVal Then maxVal = minVal + 1
        Dim diff As Double = (maxVal - minVal) / 3
        Dim fromTo = {minVal + diff, maxVal - diff}
        Dim colors = {Color.Cyan, Color.Blue}
        Return New clCustColourScheme(minVal, Color.LightCyan, fromTo.ToList, colors.ToList(), maxVal, Color.DarkBlue, True)
    End Function

    ''' <summary>
    ''' Averages each channel, including alpha. Widening to Integer with CInt keeps the sum of two
    ''' Bytes from overflowing Byte. CInt rounds halves to even, so 1.5 becomes 2 and 2.5 becomes 2.
    ''' </summary>
    Public Function MixColours(ByVal col1 As Color, ByVal col2 As Color) As Color
        Dim aaa As Int32 = Min(CInt((CInt(col1.A) + col2.A) / 2), 255)
        Dim rrr As Int32 = Min(CInt((CInt(col1.R) + col2.R) / 2), 255)
        Dim ggg As Int32 = Min(CInt((CInt(col1.G) + col2.G) / 2), 255)
        Dim bbb As Int32 = Min(CInt((CInt(col1.B) + col2.B) / 2), 255)
        Return Color.FromArgb(aaa, rrr, ggg, bbb)
    End Function
    ''' <summary>
    ''' Returns White for Nothing or an empty list, and the colour itself for a single colour.
    ''' Otherwise channels are summed in Int32 and divided by the count, with CInt rounding halves
    ''' to even.
    ''' </summary>
    Public Function AverageColour(ByVal arrCol As List(Of System.Drawing.Color)) As Color
        If IsNothing(arrCol) OrElse arrCol.Count = 0 Then
            Return Color.White
        ElseIf arrCol.Count = 1 Then
            Return arrCol(0)
        Else
            Dim rrr, ggg, bbb, aaa As Int32
            For Each col In arrCol
                aaa += col.A
                rrr += col.R
                ggg += col.G
                bbb += col.B
            Next
            aaa = Min(CInt(aaa / arrCol.Count), 255)
            rrr = Min(CInt(rrr / arrCol.Count), 255)
            ggg = Min(CInt(ggg / arrCol.Count), 255)
            bbb = Min(CInt(bbb / arrCol.Count), 255)
            Return Color.FromArgb(aaa, rrr, ggg, bbb)
        End If
    End Function
    ''' <summary>
    ''' Averages RGB like MixColours but ignores both inputs' alpha and always returns an opaque
    ''' colour.
    ''' </summary>
    Public Function MixColoursSimple(ByVal col1 As Color, ByVal col2 As Color) As Color
        Dim rrr As Int32 = Min(CInt((CInt(col1.R) + col2.R) / 2), 255)
        Dim ggg As Int32 = Min(CInt((CInt(col1.G) + col2.G) / 2), 255)
        Dim bbb As Int32 = Min(CInt((CInt(col1.B) + col2.B) / 2), 255)
        Return Color.FromArgb(255, rrr, ggg, bbb)
    End Function
    ''' <summary>
    ''' Computes a weighted average per channel. When both weights are 0 they are treated as equal,
    ''' which avoids dividing by zero. Example: red (255,0,0) with weight 3 and blue (0,0,255) with
    ''' weight 1 give R 191.25 → 191 and B 63.75 → 64.
    ''' </summary>
    Public Function MixColoursWeight(ByVal col1 As Color, ByVal w1 As Double, ByVal col2 As Color, ByVal w2 As Double) As Color
        If w1 = 0 And w2 = 0 Then
            w1 = 1
            w2 = 1
        End If
        Dim aaa As Int32 = CInt((col1.A * w1 + col2.A * w2) / (w1 + w2))
        Dim rrr As Int32 = CInt((col1.R * w1 + col2.R * w2) / (w1 + w2))
        Dim ggg As Int32 = CInt((col1.G * w1 + col2.G * w2) / (w1 + w2))
        Dim bbb As Int32 = CInt((col1.B * w1 + col2.B * w2) / (w1 + w2))
        ' A channel can exceed 255 only when one weight is negative, and such values are cut to
        ' 255.
        If aaa > 255 Then
            aaa = 255
            If aaa < 0 Then
                aaa = 0
            End If
        End If
        If rrr > 255 Then
            rrr = 255
            If rrr < 0 Then
                rrr = 0
            End If
        End If
        If ggg > 255 Then
            ggg = 255
            If ggg < 0 Then
                ggg = 0
            End If
        End If
        If bbb > 255 Then
            bbb = 255
            If bbb < 0 Then
                bbb = 0
            End If
        End If
        Return Color.FromArgb(aaa, rrr, ggg, bbb)
    End Function
    ''' <summary>
    ''' Reflects SubtractColour through FromColour on each channel (2*From - Subtract), undoing
    ''' MixColours. If From is the mix of A and B, subtracting A gives back about B. Example: R
    ''' values 100 and 60 give 140. Callers must keep results within 0 to 255, since Color.FromArgb
    ''' rejects other values.
    ''' </summary>
    Public Function SubtractColours(ByVal SubtractColour As Color, ByVal FromColour As Color) As Color
        Dim aaa As Int32 = 2 * FromColour.A - SubtractColour.A
        Dim rrr As Int32 = 2 * FromColour.R - SubtractColour.R
        Dim ggg As Int32 = 2 * FromColour.G - SubtractColour.G
        Dim bbb As Int32 = 2 * FromColour.B - SubtractColour.B
        Return Color.FromArgb(aaa, rrr, ggg, bbb)
    End Function
    ''' <summary>
    ''' Cycles a fixed ten-colour palette by num Mod 10. A negative num gives a negative remainder,
    ''' matches no case, and returns the default Color value.
    ''' </summary>
    Public Function NumberToColour(ByVal num As Integer) As Color
        Select Case num Mod 10
            Case 0
                Return Color.Red
            Case 1
                Return Color.DodgerBlue
            Case 2
                Return Color.Lime
            Case 3
                Return Color.Cyan
            Case 4
                Return Color.Orange
            Case 5
                Return Color.Violet
            Case 6
                Return Color.Peru
            Case 7
                Return Color.Yellow
            Case 8
                Return Color.LightGray
            Case 9
                Return Color.Pink
        End Select
    End Function
    ''' <summary>
    ''' Returns True when each of R, G and B differs by at most tolerance. Alpha is ignored.
    ''' Example: (100,100,100) and (105,98,100) with tolerance 5 are similar.
    ''' </summary>
    Public Function ColoursSimilar(ByVal col1 As Color, ByVal col2 As Color, ByVal tolerance As Int32) As Boolean
        Dim R As Int32 = CInt(Abs(CDbl(col1.R) - CDbl(col2.R)))
        Dim G As Int32 = CInt(Abs(CDbl(col1.G) - CDbl(col2.G)))
        Dim B As Int32 = CInt(Abs(CDbl(col1.B) - CDbl(col2.B)))
        If G <= tolerance And R <= tolerance And B <= tolerance Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Compares only the ARGB values. Color.Equals would also compare the known-colour name, so
    ''' Color.Red and FromArgb(255,255,0,0) would differ there but match here.
    ''' </summary>
    Public Function ColoursEqual(ByVal col1 As Color, ByVal col2 As Color) As Boolean
        If col1.A <> col2.A Then Return False
        If col1.R <> col2.R Then Return False
        If col1.G <> col2.G Then Return False
        If col1.B <> col2.B Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Returns True only when all four channels are 0, as in the default Color value.
    ''' </summary>
    Public Function IsNoColour(ByVal col As Color) As Boolean
        If col.A <> 0 Then Return False
        If col.R <> 0 Then Return False
        If col.G <> 0 Then Return False
        If col.B <> 0 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Spreads colours over a strt×strt×strt RGB grid sized so that it holds 2*(MaxNum+1) points.
    ''' An even num takes grid point 2*num, written as base-strt digits r,g,b. An odd num takes the
    ''' inverse of num-1's colour, so each pair is complementary. Example: MaxNum 3 gives strt 2;
    ''' num 2 gives cols 4, so r=1 and the colour is (255,0,0); num 3 gives (0,255,255); num 1
    ''' inverts black to white, which is then replaced by NavajoWhite.
    ''' </summary>
    Public Function NumberToColour(ByVal num As Integer, ByVal MaxNum As Integer) As Color
        Dim strt As Int32 = 1
        Dim addlast As Boolean = False
        MaxNum += 1
        ' Ends at the smallest strt whose cube is at least twice the incremented MaxNum.
        While (strt * strt * strt < MaxNum * 2)
            strt += 1
        End While
        Dim rrr, ggg, bbb As Int32
        ' Both members of a pair share one index: num 4 and num 5 both give cols 8.
        Dim cols = (num - (num Mod 2)) * 2
        If (num Mod 2) = 1 Then
            addlast = True
        End If

        Dim RR = strt * strt
        Dim r = cols \ RR
        cols = cols Mod RR
        Dim g = cols \ strt
        cols = cols Mod strt
        Dim b = cols
        ' Floating division scales a digit from 0..strt-1 onto 0..255. The r digit can exceed
        ' strt-1 when num is large compared with MaxNum, which is why Min caps it.
        rrr = Min(CInt((r / (strt - 1)) * 255), 255)
        ggg = Min(CInt((g / (strt - 1)) * 255), 255)
        bbb = Min(CInt((b / (strt - 1)) * 255), 255)

        If addlast Then
            rrr = 255 - rrr
            ggg = 255 - ggg
            bbb = 255 - bbb
        End If

        ' Pure white, which the inversion can produce, is swapped for NavajoWhite, leaving alpha
        ' opaque.
        If rrr = 255 And ggg = 255 And bbb = 255 Then
            rrr = Color.NavajoWhite.R
            ggg = Color.NavajoWhite.G
            bbb = Color.NavajoWhite.B
        End If

        Return Color.FromArgb(255, rrr, ggg, bbb)

    End Function

    ''' <summary>
    ''' The luminance weights sum to 1, so the result stays within 0..255. The three-argument
    ''' FromArgb drops the source alpha and returns an opaque grey.
    ''' </summary>
    Public Function ColourToGrayScale(ByVal c As Color) As Color
        Dim Grayscale As Int32 = CInt((c.R * 0.3 + c.G * 0.59 + c.B * 0.11))
        Return Color.FromArgb(Grayscale, Grayscale, Grayscale)
    End Function

    ''' <summary>
    ''' Applies the same 0.3/0.59/0.11 weights to a whole bitmap in one draw. Each matrix row is a
    ''' source channel whose weight feeds all three outputs, so every output equals 0.3R + 0.59G +
    ''' 0.11B, and the identity alpha row keeps transparency.
    ''' </summary>
    Public Function MakeGrayscale3(ByVal original As Bitmap) As Bitmap
        'create a blank bitmap the same size as original
        Dim newBitmap As New Bitmap(original.Width, original.Height)

        'get a graphics object from the new image
        Dim g As Graphics = Graphics.FromImage(newBitmap)

        'create the grayscale ColorMatrix
        Dim colorMatrix As New Imaging.ColorMatrix(
           New Single()() {New Single() {0.3F, 0.3F, 0.3F, 0, 0},
                           New Single() {0.59F, 0.59F, 0.59F, 0, 0},
                           New Single() {0.11F, 0.11F, 0.11F, 0, 0},
                           New Single() {0, 0, 0, 1, 0},
                           New Single() {0, 0, 0, 0, 1}})

        'create some image attributes
        Dim attributes As New Imaging.ImageAttributes()
        ' The attributes and Graphics are released in Finally even if DrawImage throws. The
        ' returned bitmap is the caller's to dispose.
        Try

            'set the color matrix attribute
            attributes.SetColorMatrix(colorMatrix)

            'draw the original image on the new image
            'using the grayscale color matrix
            g.DrawImage(original, New Rectangle(0, 0, original.Width, original.Height),
               0, 0, original.Width, original.Height, GraphicsUnit.Pixel, attributes)

        Finally
            attributes.Dispose()
            'dispose the Graphics object
            g.Dispose()
        End Try
        Return newBitmap
    End Function
    ''' <summary>
    ''' Converts a percentage to 0..255 before clamping. Example: 50% gives 127.5, which CInt rounds
    ''' to the even 128.
    ''' </summary>
    Public Function ColourOpacity(ByVal c As Color, ByVal OpacityPctg As Int32) As Color
        Return ColourOpacity255(c, CInt(OpacityPctg * 255 / 100))
    End Function
    ''' <summary>
    ''' Clamps alpha to 0..255, then keeps the RGB of c and replaces only its alpha.
    ''' </summary>
    Public Function ColourOpacity255(ByVal c As Color, ByVal Opacity255 As Int32) As Color
        If (Opacity255 <= 0) Then
            Opacity255 = 0
        ElseIf (Opacity255 >= 255) Then
            Opacity255 = 255
        End If
        Return Color.FromArgb(Opacity255, c.R, c.G, c.B)
    End Function

    ''' <summary>
    ''' Quicksorts dblArr in ascending order with the first element as pivot, and uses ByRef colArr
    ''' to return the colours reordered in step. The two arrays must be the same length. Nothing,
    ''' empty or one-element input is returned as is, leaving colArr unchanged.
    ''' </summary>
    Public Function ReorderTwoArraysColor(ByVal dblArr As Double(), ByRef colArr As Color()) As Double()
        If IsNothing(dblArr) OrElse dblArr.Length <= 1 Then Return dblArr
        Dim Pivot As Double = dblArr(0)
        Dim PivotColor = colArr(0)
        Dim ArrLow As Double() = Nothing
        Dim ArrHigh As Double() = Nothing
        Dim ArrColLow As Color() = Nothing
        Dim ArrColHigh As Color() = Nothing

        For i As Integer = 1 To UBound(dblArr)
            ' Values equal to the pivot go to the high side, so duplicates of the pivot end up
            ' after it.
            If dblArr(i) >= Pivot Then
                If IsNothing(ArrHigh) Then
                    ReDim ArrHigh(0)
                Else
                    ReDim Preserve ArrHigh(ArrHigh.Length)
                End If
                ArrHigh(UBound(ArrHigh)) = dblArr(i)
                ' Each colour array grows to the same upper bound as its value array, keeping
                ' index i of both together.
                ReDim Preserve ArrColHigh(UBound(ArrHigh))
                ArrColHigh(UBound(ArrHigh)) = colArr(i)
            Else
                If IsNothing(ArrLow) Then
                    ReDim ArrLow(0)
                Else
                    ReDim Preserve ArrLow(ArrLow.Length)
                End If
                ArrLow(UBound(ArrLow)) = dblArr(i)
                ReDim Preserve ArrColLow(UBound(ArrLow))
                ArrColLow(UBound(ArrLow)) = colArr(i)
            End If


        Next
        ' Arguments are evaluated left to right. The nested calls therefore reorder ArrColLow and
        ' ArrColHigh through ByRef before those arrays are passed to the join, which writes the
        ' combined colours into colArr.
        Return ReorderTwoArraysColor(ReorderTwoArraysColor(ArrLow, ArrColLow), Pivot, ReorderTwoArraysColor(ArrHigh, ArrColHigh), ArrColLow, PivotColor, ArrColHigh, colArr)
    End Function

    ''' <summary>
    ''' Joins low, pivot and high, and sets ArrCol to match. When ArrLow is Nothing, ArrCol keeps
    ''' the caller's array, which ReDim Preserve cuts to one slot for the pivot colour. Example: low
    ''' {1}, pivot 3, high {5,7}: after the pivot lng is 2, the arrays grow to index 3, and the
    ''' result is {1,3,5,7}.
    ''' </summary>
    Private Function ReorderTwoArraysColor(ByVal ArrLow As Double(), ByVal Pivot As Double, ByVal ArrHigh As Double(), ByVal ArrColLow As Color(), ByVal PivotColor As Color, ByVal ArrColHigh As Color(), ByRef ArrCol As Color()) As Double()
        Dim dblArr As Double() = Nothing
        If Not IsNothing(ArrLow) Then
            dblArr = ArrLow
            ArrCol = ArrColLow
        End If
        If IsNothing(dblArr) Then
            ReDim dblArr(0)
        Else
            ReDim Preserve dblArr(dblArr.Length)
        End If
        dblArr(UBound(dblArr)) = Pivot
        ReDim Preserve ArrCol(UBound(dblArr))
        ArrCol(UBound(dblArr)) = PivotColor


        If IsNothing(ArrHigh) Then Return dblArr

        Dim lng As Int32 = dblArr.Length
        ' UBound(ArrHigh) is one less than its length, so lng + UBound(ArrHigh) is the last index
        ' needed.
        ReDim Preserve dblArr(lng + UBound(ArrHigh))
        ReDim Preserve ArrCol(lng + UBound(ArrHigh))

        For i As Int32 = 0 To UBound(ArrHigh)
            dblArr(lng + i) = ArrHigh(i)
            ArrCol(lng + i) = ArrColHigh(i)
        Next
        Return dblArr
    End Function

    ''' <summary>
    ''' Steps the hue by the golden-ratio fraction each time, so consecutive colours land far apart
    ''' around the hue circle. The fixed seed gives the same start hue on every call, so a given N
    ''' always yields the same palette. N of 0 or less returns Nothing.
    ''' </summary>
    Public Function GetNDistinctColours(ByVal N As Int32) As Color()
        If N <= 0 Then
            Return Nothing
        Else
            Dim cols As Color() = New Color(N - 1) {}
            Dim gr = 0.618033988749895

            Dim x As Double
            Dim rnd As New Random(5)
            x = rnd.Next(101) / 100
            For i As Int32 = 0 To N - 1
                cols(i) = ColorFromHsv(x, 0.99, 0.99)
                x = x + gr
                ' Wraps the hue back into the range 0..1 that ColorFromHsv expects.
                While x > 1
                    x -= 1
                End While
            Next
            Return cols
        End If
    End Function
    ''' <summary>
    ''' Converts HSV, with hue in 0..1, by scaling the hue into six sectors: hi is the sector and f
    ''' is the position within it. Each sector mixes value with p, q and t. Example: hue 0.5,
    ''' saturation 0.99 and value 0.99 give hi 3, f 0, p 0.0099 and q 0.99, which yield (3,253,253),
    ''' a cyan.
    ''' </summary>
    Private Function ColorFromHsv(ByVal hue As Double, ByVal saturation As Double, ByVal value As Double) As Color
        Dim hi As Integer = CInt(Math.Floor(hue * 6))
        Dim f As Double = hue * 6 - hi
        Dim p As Double = value * (1 - saturation)
        Dim q As Double = value * (1 - f * saturation)
        Dim t As Double = value * (1 - (1 - f) * saturation)

        Dim r As Double
        Dim g As Double
        Dim b As Double

        Select Case hi
            Case 0
                r = value
                g = t
                b = p
                Exit Select
            Case 1
                r = q
                g = value
                b = p
                Exit Select
            Case 2
                r = p
                g = value
                b = t
                Exit Select
            Case 3
                r = p
                g = q
                b = value
                Exit Select
            Case 4
                r = t
                g = p
                b = value
                Exit Select
            Case Else
                r = value
                g = p
                b = q
                Exit Select
        End Select
        Dim col = Color.Black
        Try
            col = Color.FromArgb(255, CInt(r * 256), CInt(g * 256), CInt(b * 256))
        Catch ex As Exception
            Stop
        End Try

        Return col
    End Function

    ''' <summary>
    ''' Cycles a fixed twenty-colour palette by i Mod 20. A negative i matches no case and returns
    ''' the default Color value.
    ''' </summary>
    Public Function TwsBinIndexToColour(ByVal i As Int32) As Color
        Select Case i Mod 20 'NB Color.Red excluded to avoid possible conflict with northing right arrow
            Case 0
                Return Color.Lime
            Case 1
                Return Color.FromArgb(255, 255, 225, 25)
            Case 2
                Return Color.Blue
            Case 3
                Return Color.FromArgb(255, 245, 130, 48)
            Case 4
                Return Color.FromArgb(255, 240, 50, 230)
            Case 5
                Return Color.FromArgb(255, 128, 128, 128)
            Case 6
                Return Color.FromArgb(255, 70, 240, 240)
            Case 7
                Return Color.FromArgb(255, 145, 30, 180)
            Case 8
                Return Color.FromArgb(255, 210, 245, 60)
            Case 9
                Return Color.FromArgb(255, 250, 190, 190)
            Case 10
                Return Color.FromArgb(255, 0, 128, 128)
            Case 11
                Return Color.FromArgb(255, 230, 190, 255)
            Case 12
                Return Color.FromArgb(255, 170, 110, 40)
            Case 13
                Return Color.Gold
            Case 14
                Return Color.FromArgb(255, 128, 0, 0)
            Case 15
                Return Color.FromArgb(255, 170, 255, 195)
            Case 16
                Return Color.FromArgb(255, 128, 128, 0)
            Case 17
                Return Color.FromArgb(255, 255, 215, 180)
            Case 18
                Return Color.FromArgb(255, 0, 0, 128)
            Case 19
                Return Color.FromArgb(255, 230, 25, 75) '#e6194b
        End Select
    End Function

    'Convert a Color object to a string of red, green and blue as hex digits
    <System.Runtime.CompilerServices.Extension>
    Public Function ToHtmlColour(ByVal col As Color) As String
        ' Rebuilding the colour from ToArgb drops its known-colour name. ColorTranslator.ToHtml
        ' then gives a #RRGGBB string instead of a name such as Red, and alpha is not included.
        Return ColorTranslator.ToHtml(Color.FromArgb(col.ToArgb()))
    End Function
    'Convert a string of red, green and blue as hex digits into a Color object
    Public Function FromHtmlColour(ByVal htmlCol As String) As Color
        Try
            ' Any text that ColorTranslator.FromHtml cannot parse gives Blue instead of an
            ' exception.
            Return ColorTranslator.FromHtml(htmlCol)
        Catch ex As Exception
            Return Color.Blue
        End Try

    End Function


End Module
