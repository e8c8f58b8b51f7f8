Imports CommonFilesUtil.JalneRel

''' <summary>
''' Reads polars through 004's clPolar/clPolarTable readers and writes them back in the Deckman,
''' Expedition, Adrena and CSV layouts those readers take. Each read polar is initialised for its
''' VMG targets the way the other parts load a performance polar.
''' </summary>
Friend Module PolarFiles

    ''' <summary>
    ''' Returns Nothing with err set when the reader refuses the file. A polar whose VMG columns
    ''' move between TWS rows is still returned, with the reader's message in warning.
    ''' </summary>
    Friend Function ReadPolarFile(FilePath As String, Format As PolarFileFormatEnum, ByRef warning As String, ByRef err As String) As clPolar
        Dim pol As New clPolar(InterpolationTypeEnum.Linear)
        Dim bRead As Boolean
        warning = ""
        err = ""
        Select Case Format
            Case PolarFileFormatEnum.Deckman
                bRead = pol.ReadFileDeckman(FilePath, warning, err)
            Case PolarFileFormatEnum.Expedition
                bRead = pol.ReadFileExpedition(FilePath, warning, err)
            Case PolarFileFormatEnum.SailingPerformance
                bRead = pol.ReadFileSailingPerformance(FilePath, warning, err)
            Case PolarFileFormatEnum.Adrena, PolarFileFormatEnum.Csv
                bRead = pol.ReadFileAdrena(FilePath, err)
            Case Else
                err = "This polar format cannot be read."
        End Select
        If Not bRead Then Return Nothing

        pol.PolarType = Format
        Return InitializePolar(pol, FilePath, Not (pol.iUp = -1 And pol.iDn = -1), warning)
    End Function

    ''' <summary>
    ''' ORC and VPP polars are text exports read whole by FromORCText / FromVPPText.
    ''' </summary>
    Friend Function ReadPolarText(FilePath As String, bVPP As Boolean, ByRef warning As String, ByRef err As String) As clPolar
        Dim pol As New clPolar(InterpolationTypeEnum.Linear)
        Dim bTargsInPolar As Boolean
        Dim str As String
        warning = ""
        err = ""
        Try
            str = IO.File.ReadAllText(FilePath).Replace(vbCrLf, vbLf)
        Catch ex As Exception : err = ex.Message : Return Nothing : End Try

        Dim bRead As Boolean = CBool(If(bVPP, pol.FromVPPText(str, bTargsInPolar, err), pol.FromORCText(str, bTargsInPolar, err)))
        If Not bRead Then Return Nothing

        pol.PolarType = PolarFileFormatEnum.Invalid
        Return InitializePolar(pol, FilePath, bTargsInPolar, warning)
    End Function

    ''' <summary>
    ''' As 003's polar loader: TWS is extrapolated up to 5 kn beyond the table. A polar that reads
    ''' but does not initialise is still shown, without target lines, and the reason is added to
    ''' warning.
    ''' </summary>
    Private Function InitializePolar(pol As clPolar, FilePath As String, bTargsInPolar As Boolean, ByRef warning As String) As clPolar
        Dim err As String = ""
        pol.FilePath = FilePath
        pol.PolarName = IO.Path.GetFileNameWithoutExtension(FilePath)
        If Not pol.Initialize(bTargsInPolar, True, pol.TWS(UBound(pol.TWS)) + 5, False, err) OrElse err <> "" Then
            warning = Trim(warning & " " & err)
        End If
        Return pol
    End Function

    ''' <summary>
    ''' Deckman and Expedition write one row per TWS with the angle/speed pairs (Deckman puts the
    ''' speed first). Adrena (semicolons) and CSV (commas) write a TWA x TWS grid on the angles of
    ''' the first TWS row.
    ''' </summary>
    Friend Function WritePolarFile(pol As clPolar, FilePath As String, Format As PolarFileFormatEnum, ByRef err As String) As Boolean
        err = ""
        If IsNothing(pol) OrElse Not pol.Loaded Then err = "No polar to save." : Return False
        Dim sb As New System.Text.StringBuilder
        Try
            Select Case Format
                Case PolarFileFormatEnum.Deckman, PolarFileFormatEnum.Expedition
                    If Format = PolarFileFormatEnum.Expedition Then sb.Append("!Expedition polar - " & pol.PolarName & vbCrLf)
                    For i As Integer = 0 To UBound(pol.TWS)
                        sb.Append(CStr(pol.TWS(i)))
                        For j As Integer = 0 To UBound(pol.TWAi(i))
                            If Format = PolarFileFormatEnum.Deckman Then
                                sb.Append(vbTab & CStr(pol.ValueArr(i, j)) & vbTab & CStr(pol.TWAi(i)(j)))
                            Else
                                sb.Append(vbTab & CStr(pol.TWAi(i)(j)) & vbTab & CStr(pol.ValueArr(i, j)))
                            End If
                        Next
                        sb.Append(vbCrLf)
                    Next
                Case PolarFileFormatEnum.Adrena, PolarFileFormatEnum.Csv
                    Dim sep As String = IIf(Format = PolarFileFormatEnum.Adrena, ";", ",")
                    sb.Append("TWA\TWS")
                    For i As Integer = 0 To UBound(pol.TWS)
                        sb.Append(sep & CStr(pol.TWS(i)))
                    Next
                    sb.Append(vbCrLf)
                    For j As Integer = 0 To UBound(pol.TWAi(0))
                        sb.Append(CStr(pol.TWAi(0)(j)))
                        For i As Integer = 0 To UBound(pol.TWS)
                            sb.Append(sep & CStr(pol.ValueArr(i, j)))
                        Next
                        sb.Append(vbCrLf)
                    Next
                Case Else
                    err = "This polar format cannot be written."
                    Return False
            End Select
            IO.File.WriteAllText(FilePath, sb.ToString)
            Return True
        Catch ex As Exception : err = ex.Message : Return False : End Try
    End Function

    ''' <summary>
    ''' The upwind and downwind VMG targets at each TWS of the table, from the polar's target lines.
    ''' Returns False when the polar has none (not initialised).
    ''' </summary>
    Friend Function GetTargets(pol As clPolar, ByRef twaUp() As Double, ByRef bspUp() As Double, ByRef twaDn() As Double, ByRef bspDn() As Double) As Boolean
        If IsNothing(pol) OrElse Not pol.bPolarInitialized OrElse IsNothing(pol.UpTWATarget) OrElse IsNothing(pol.DnTWATarget) Then Return False
        Dim n As Integer = UBound(pol.TWS)
        ReDim twaUp(n), bspUp(n), twaDn(n), bspDn(n)
        For i As Integer = 0 To n
            twaUp(i) = pol.UpTWATarget.Eval(pol.TWS(i))
            bspUp(i) = pol.UpBSPTarget.Eval(pol.TWS(i))
            twaDn(i) = pol.DnTWATarget.Eval(pol.TWS(i))
            bspDn(i) = pol.DnBSPTarget.Eval(pol.TWS(i))
        Next
        Return True
    End Function

End Module
