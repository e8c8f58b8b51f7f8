Imports System.Drawing
Imports NationalInstruments
Imports NationalInstruments.Common
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms



Namespace CommonFilesNI
    Public Module modNIUtils
#Region "NI Graphics utility functions"
        ''' <summary>
        ''' Tracks the hovered custom cursor across mouse moves through the ByRef argument. The
        ''' caller must keep that variable alive between MouseMove calls, or leave events will be
        ''' lost.
        ''' </summary>
        Public Sub SendMouseOverEventToCustomCursors(gr_ As ScatterGraph, ByRef CurrentMouseOverCursor_ As clCustomCursor, e As System.Windows.Forms.MouseEventArgs)

            'simulazione mouse-over print di pt della map
            Dim clic As XYCursor = gr_.GetCursorAt(e.X, e.Y)
            'Evito di considerare i mouse over label
            If IsNothing(clic) And IsNothing(CurrentMouseOverCursor_) Then
                'Nessuna azione
            Else
                ' The pointer has left every cursor, so the remembered one gets a MouseOver(False)
                ' and is forgotten.
                If IsNothing(clic) Then
                    'Non si è sopra nessun pt della mappa, uscita dal mouse over pt: faccio le pulizie del caso
                    CurrentMouseOverCursor_.CallMouseOver(False, e) 'evento MouseOVer forzato
                    CurrentMouseOverCursor_ = Nothing
                Else
                    If IsNothing(CurrentMouseOverCursor_) Then
                        'Non si sta scrollando nel mouse over dei pts
                        If TypeOf clic Is clCustomCursor Then
                            ' The narrowing assignment from XYCursor depends on the TypeOf check
                            ' just above it.
                            CurrentMouseOverCursor_ = clic
                            CurrentMouseOverCursor_.CallMouseOver(True, e) 'evento MouseOVer forzato
                        End If
                    Else
                        'Si sta scrollando sopra ai punti della mappa:
                        If Not IsNothing(CurrentMouseOverCursor_) Then
                            ' This runs even when clic is the same cursor as before, so a cursor
                            ' that stays hovered gets False then True on every move. Handlers must
                            ' tolerate these repeats.
                            CurrentMouseOverCursor_.CallMouseOver(False, e) 'evento MouseOVer forzato
                        End If
                        If TypeOf clic Is clCustomCursor Then
                            CurrentMouseOverCursor_ = clic
                            CurrentMouseOverCursor_.CallMouseOver(True, e) 'evento MouseOVer forzato
                        End If
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Same hover tracking, applied to plots found by GetPlotAt.
        ''' </summary>
        Public Sub SendMouseOverEventToCustomScatterPlot(gr_ As ScatterGraph, ByRef CurrentMouseOverScatterPlot_ As clCustomScatterPlotMouseOver, e As System.Windows.Forms.MouseEventArgs)

            'simulazione mouse-over print di pt della map
            Dim clicSP As ScatterPlot = gr_.GetPlotAt(e.X, e.Y)
            'Evito di considerare i mouse over label
            If IsNothing(clicSP) And IsNothing(CurrentMouseOverScatterPlot_) Then
                'Nessuna azione
            Else
                If IsNothing(clicSP) Then
                    'Non si è sopra nessun pt della mappa, uscita dal mouse over pt: faccio le pulizie del caso
                    CurrentMouseOverScatterPlot_.MouseOver(False) 'evento MouseOVer forzato
                    CurrentMouseOverScatterPlot_ = Nothing
                Else
                    If IsNothing(CurrentMouseOverScatterPlot_) Then
                        'Non si sta scrollando nel mouse over dei pts
                        If TypeOf clicSP Is clCustomScatterPlotMouseOver Then
                            CurrentMouseOverScatterPlot_ = clicSP
                            CurrentMouseOverScatterPlot_.MouseOver(True) 'evento MouseOVer forzato
                        End If
                    Else
                        'Si sta scrollando sopra ai punti della mappa:
                        If Not IsNothing(CurrentMouseOverScatterPlot_) Then
                            CurrentMouseOverScatterPlot_.MouseOver(False) 'evento MouseOVer forzato
                        End If
                        If TypeOf clicSP Is clCustomScatterPlotMouseOver Then
                            CurrentMouseOverScatterPlot_ = clicSP
                            CurrentMouseOverScatterPlot_.MouseOver(True) 'evento MouseOVer forzato
                        End If
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Same hover tracking, for clCustomPointCloud plots.
        ''' </summary>
        Public Sub SendMouseOverEventToCustomCloudPoint(gr_ As ScatterGraph, ByRef CurrentMouseOverCloudPoint_ As clCustomPointCloud, e As System.Windows.Forms.MouseEventArgs)

            'simulazione mouse-over print di pt della map
            Dim clicSP As ScatterPlot = gr_.GetPlotAt(e.X, e.Y)
            'Evito di considerare i mouse over label
            If IsNothing(clicSP) And IsNothing(CurrentMouseOverCloudPoint_) Then
                'Nessuna azione
            Else
                If IsNothing(clicSP) Then
                    'Non si è sopra nessun pt della mappa, uscita dal mouse over pt: faccio le pulizie del caso
                    CurrentMouseOverCloudPoint_.MouseOver(False) 'evento MouseOVer forzato
                    CurrentMouseOverCloudPoint_ = Nothing
                Else
                    If IsNothing(CurrentMouseOverCloudPoint_) Then
                        'Non si sta scrollando nel mouse over dei pts
                        If TypeOf clicSP Is clCustomPointCloud Then
                            CurrentMouseOverCloudPoint_ = clicSP
                            CurrentMouseOverCloudPoint_.MouseOver(True) 'evento MouseOVer forzato
                        End If
                    Else
                        'Si sta scrollando sopra ai punti della mappa:
                        If Not IsNothing(CurrentMouseOverCloudPoint_) Then
                            CurrentMouseOverCloudPoint_.MouseOver(False) 'evento MouseOVer forzato
                        End If
                        If TypeOf clicSP Is clCustomPointCloud Then
                            CurrentMouseOverCloudPoint_ = clicSP
                            CurrentMouseOverCloudPoint_.MouseOver(True) 'evento MouseOVer forzato
                        End If
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Overload for clCustomScatterPlot_MouseOverPtLabels, chosen by the type of the ByRef
        ''' argument.
        ''' </summary>
        Public Sub SendMouseOverEventToCustomScatterPlot(gr_ As ScatterGraph, ByRef CurrentMouseOverScatterPlot_ As clCustomScatterPlot_MouseOverPtLabels, e As System.Windows.Forms.MouseEventArgs)

            'simulazione mouse-over print di pt della map
            Dim clicSP As ScatterPlot = gr_.GetPlotAt(e.X, e.Y)
            'Evito di considerare i mouse over label
            If IsNothing(clicSP) And IsNothing(CurrentMouseOverScatterPlot_) Then
                'Nessuna azione
            Else
                If IsNothing(clicSP) Then
                    'Non si è sopra nessun pt della mappa, uscita dal mouse over pt: faccio le pulizie del caso
                    CurrentMouseOverScatterPlot_.MouseOver(False) 'evento MouseOVer forzato
                    CurrentMouseOverScatterPlot_ = Nothing
                Else
                    If IsNothing(CurrentMouseOverScatterPlot_) Then
                        'Non si sta scrollando nel mouse over dei pts
                        If TypeOf clicSP Is clCustomScatterPlot_MouseOverPtLabels Then
                            CurrentMouseOverScatterPlot_ = clicSP
                            CurrentMouseOverScatterPlot_.MouseOver(True) 'evento MouseOVer forzato
                        End If
                    Else
                        'Si sta scrollando sopra ai punti della mappa:
                        If Not IsNothing(CurrentMouseOverScatterPlot_) Then
                            CurrentMouseOverScatterPlot_.MouseOver(False) 'evento MouseOVer forzato
                        End If
                        If TypeOf clicSP Is clCustomScatterPlot_MouseOverPtLabels Then
                            CurrentMouseOverScatterPlot_ = clicSP
                            CurrentMouseOverScatterPlot_.MouseOver(True) 'evento MouseOVer forzato
                        End If
                    End If
                End If
            End If

        End Sub


        ''' <summary>
        ''' dest must already exist, because only its members are set.
        ''' </summary>
        Public Sub CopyScatterPlotProperties(source As ScatterPlot, ByRef dest As ScatterPlot)
            dest.AntiAliased = source.AntiAliased
            dest.LineColor = source.LineColor
            dest.LineColorPrecedence = source.LineColorPrecedence
            dest.LineStyle = source.LineStyle
            dest.LineWidth = source.LineWidth
            dest.PointStyle = source.PointStyle
            dest.ProcessSpecialValues = source.ProcessSpecialValues
            dest.Tag = source.Tag
        End Sub

        Public Sub CopyCustomScatterPlotMouseOverProperties(source As clCustomScatterPlotMouseOver, ByRef dest As clCustomScatterPlotMouseOver)
            ' The base ScatterPlot properties are copied first. LineWidth and AntiAliased are then
            ' assigned again on the derived type.
            CopyScatterPlotProperties(source, dest)
            dest.AutoHighlight = source.AutoHighlight
            dest.HighlightedLineWidth = source.HighlightedLineWidth
            dest.LineWidth = source.LineWidth
            dest.AntiAliased = source.AntiAliased
        End Sub

        Public Sub CopyCustomCursorProperties(source As clCustomCursor, ByRef dest As clCustomCursor)
            ' The properties are assigned in order, so one that fails leaves every later property
            ' uncopied. Stop then halts only when a debugger is attached.
            Try
                dest.VerticalCrosshairMode = source.VerticalCrosshairMode
                dest.HorizontalCrosshairMode = source.HorizontalCrosshairMode

                dest.LabelBackColor = source.LabelBackColor
                dest.LabelForeColor = source.LabelForeColor
                dest.LabelFont = source.LabelFont
                dest.LabelFontDefault = source.LabelFontDefault

                dest.BackgroundOpacity = source.BackgroundOpacity
                dest.BorderWidth = source.BorderWidth
                dest.BorderColour = source.BorderColour
                dest.BorderOpacityPctg = source.BorderOpacityPctg
                dest.BorderRadius = source.BorderRadius

                dest.LabelPadding = source.LabelPadding
                dest.Label = source.Label
                dest.CursorDisplayMode = source.CursorDisplayMode

                'Proprietà nativa NI modificate do noi
                dest.PointStyle = source.PointStyle
                dest.PointSize = source.PointSize
                dest.Color = source.Color

                'Proprietà di comodo che vogliamo preservare nella copia
                dest.Tag = source.Tag
                dest.Visible = source.Visible
            Catch ex As Exception
                Stop
            End Try
        End Sub


#Region "Diverse Settings Conversions"
        Public Function NIPointStyleFromString(ptStyle As String) As PointStyle
            Select Case ptStyle
                Case "SolidCircle"
                    Return PointStyle.SolidCircle
                Case "SolidDiamond"
                    Return PointStyle.SolidDiamond
                Case "SolidSquare"
                    Return PointStyle.SolidSquare
                ' Unmatched or null text gives SolidTriangleUp.
                Case Else
                    Return PointStyle.SolidTriangleUp
            End Select
        End Function
        Public Function NILineStyleFromString(ptStyle As String) As LineStyle
            Select Case ptStyle
                Case "Dash"
                    Return LineStyle.Dash
                Case "DashDot"
                    Return LineStyle.DashDot
                Case "DashDotDot"
                    Return LineStyle.DashDotDot
                Case "Dot"
                    Return LineStyle.Dot
                Case "None"
                    Return LineStyle.None
                ' Matching is case-sensitive.
                Case Else
                    Return LineStyle.Solid
            End Select
        End Function
        Public Function AutoNILineStyle(count As Integer) As LineStyle
            ' Cycles through five styles, so count 7 gives 2, which is DashDot. A negative count
            ' gives a negative remainder and falls to Solid.
            Select Case count Mod 5
                Case 0
                    Return LineStyle.Solid
                Case 1
                    Return LineStyle.Dash
                Case 2
                    Return LineStyle.DashDot
                Case 3
                    Return LineStyle.DashDotDot
                Case 4
                    Return LineStyle.Dot
                Case Else
                    Return LineStyle.Solid
            End Select
        End Function
        Public Function NILineStyleToString(LineStyle_ As LineStyle) As String
            ' Is compares references, so only the shared LineStyle instances match. Any other
            ' instance gives "Solid".
            If LineStyle_ Is LineStyle.Dash Then Return "Dash"
            If LineStyle_ Is LineStyle.DashDot Then Return "DashDot"
            If LineStyle_ Is LineStyle.DashDotDot Then Return "DashDotDot"
            If LineStyle_ Is LineStyle.Dot Then Return "Dot"
            If LineStyle_ Is LineStyle.None Then Return "None"
            Return "Solid"
        End Function
#End Region

        Public Sub OptimizeColourSchemeLegendForVisibleFromListValues(ByRef colS As clNICustomColourScale, ByRef flds() As String, usedFields As List(Of String))
            ' Equal counts are taken to mean that every field is used, so the scale and the list
            ' are left untouched.
            If usedFields.Count = flds.Count Then Exit Sub
            Try
                ' These arrays are sized for every used field. ic counts the matches and the
                ' arrays are shrunk to ic afterwards.
                Dim uflds(usedFields.Count - 1) As String
                Dim uCls(usedFields.Count - 1) As System.Drawing.Color
                Dim ic As Integer = -1
                For i = 0 To UBound(flds)
                    If usedFields.Contains(flds(i)) Then
                        ic += 1
                        uflds(ic) = flds(i)
                        ' The colour is read at the field's original index i, so each kept field
                        ' keeps the colour it had before trimming.
                        uCls(ic) = colS.GetColor(i)
                    End If
                Next
                ReDim Preserve uflds(ic)
                ' flds is ByRef, so the caller's field list is replaced by the trimmed one in the
                ' same order as the colours.
                flds = uflds
                ReDim Preserve uCls(ic)

                Dim N As Integer = UBound(flds)
                ' Each used field sits at an integer position from 0 to N, and the range is pulled
                ' in by 0.1 at each end. With 4 used fields N = 3, the range is 0.1 to 2.9, the
                ' low colour is uCls(0), the high colour is uCls(3), and positions 1 and 2 go into
                ' ColorMap. With one field N = 0, and the Max keeps the range at 0.1 to 0.2 so it
                ' does not collapse.
                colS.Range = New Range(0.1, Math.Max(N - 0.1, 0.2))
                colS.LowColor = uCls(0)
                colS.HighColor = uCls(N)
                colS.ColorMap.Clear()
                If N > 1 Then
                    For i = 1 To N - 1
                        colS.ColorMap.Add(i, uCls(i))
                    Next
                End If

            Catch ex As Exception
            End Try
        End Sub


        Public Function GetDictionaryKeysAlphabetical(dc As Dictionary(Of String, clNICustomColourScale)) As String()
            ' A null or empty dictionary gives Nothing, not an empty array.
            If IsNothing(dc) OrElse dc.Count = 0 Then Return Nothing

            Dim l(dc.Count - 1) As String
            Dim x As Integer = 0
            For Each s As String In dc.Keys
                l(x) = s
                x += 1
            Next
            Return GetListAlphabetical(l)
        End Function

        Private Function GetListAlphabetical(l() As String) As String()
            If IsNothing(l) Then Return Nothing
            If l.Length = 1 Then Return l

            Dim l2(UBound(l)) As String
            For i = 0 To UBound(l)
                l2(i) = l(i).ToUpper
            Next

            ' Sorting by the upper-cased copy orders l without regard to case while keeping the
            ' original keys. l is sorted in place.
            Array.Sort(l2, l)

            Return l
        End Function
#End Region


        ''' <summary>
        ''' Returns an html colour string that corresponds to the color
        ''' </summary>
        ''' <param name="col">The System.Drawing.Color to be converted</param>
        ''' <returns>String in the format #RRGGBB Where RR is the red component
        ''' of the color in hexadecimal, GG is green and BB is blue.</returns>
        Public Function ToHtmlColour(col As Color) As String
            ' Rebuilding the colour from its ARGB value drops any named-colour identity, so ToHtml
            ' gives #RRGGBB rather than a name. Alpha is lost.
            Return System.Drawing.ColorTranslator.ToHtml(System.Drawing.Color.FromArgb(col.ToArgb))
        End Function
        ''' <summary>
        ''' Returns a Color that correcsponds to htmlCol if htmlCol can be translated
        ''' to a .Net Color. Other wise returns Color.Blue
        ''' </summary>
        ''' <param name="htmlCol">Standard html colour code string.</param>
        ''' <returns>Corresponding backcolor in System.Drawing.Color</returns>
        ''' <remarks>Unfortunatly Not all HTML5 colour standards are implemented here.
        ''' If you are using an unsuported string then either simlify it, or omit it.</remarks>
        Public Function FromHtmlColour(htmlCol As String) As System.Drawing.Color
            Try
                Return System.Drawing.ColorTranslator.FromHtml(htmlCol)
            Catch ex As Exception
                ' Any text that cannot be parsed becomes Blue, never an exception.
                Return Color.Blue
            End Try
        End Function

        Public Class clNI_CustomFormatString360
            Inherits NationalInstruments.UI.FormatString
            Private decimalsAllowed As Integer = 0
            Public Sub New(decimals As Integer)
                MyBase.New(NationalInstruments.UI.FormatStringMode.Numeric, "")
                decimalsAllowed = decimals
            End Sub
            Public Overrides Function FormatDouble(value As Double) As String
                ' The label is wrapped into [0, 360). For example -30 shows as 330 and 725 shows
                ' as 5.
                value = System.Math.Round(value, Me.decimalsAllowed)
                Do While value < 0
                    value += 360
                Loop
                Do While value >= 360
                    value -= 360
                Loop
                Return MyBase.FormatDouble(System.Math.Round(value, Me.decimalsAllowed))
            End Function
        End Class
        Public Class clNI_CustomFormatString180
            Inherits NationalInstruments.UI.FormatString
            Private decimalsAllowed As Integer = 0
            Public Sub New(decimals As Integer)
                MyBase.New(NationalInstruments.UI.FormatStringMode.Numeric, "")
                decimalsAllowed = decimals
            End Sub
            Public Overrides Function FormatDouble(value As Double) As String
                ' The label is wrapped into (-180, 180]. For example 190 shows as -170 and -180
                ' shows as 180.
                value = System.Math.Round(value, Me.decimalsAllowed)
                Do While value <= -180
                    value += 360
                Loop
                Do While value > 180
                    value -= 360
                Loop
                Return MyBase.FormatDouble(System.Math.Round(value, Me.decimalsAllowed))
            End Function
        End Class
        Public Class clNI_CustomFormatStringMinuteSeconds
            Inherits NationalInstruments.UI.FormatString
            Private Const maxInterval_seconds As Double = 30000000
            Private refD_ As DateTime = DateTime.MinValue
            Private refDToDouble As Double = -1
            Private formatAsString As Boolean = True
            ''' <summary>
            ''' Nuovo formattamento per formattare i secondi trascorsi in formato minuti e secondi dalla data della reference
            ''' </summary>
            ''' <param name="referenceDate">Data di riferimento a partire dalla quale viene calcolata la differanz in secondi</param>
            ''' <param name="bFormatAsString">se True restituisce i minuti e secondi separati da :  altrimenti decorre un valore continuo di secondi positivo o negativo</param>
            Public Sub New(referenceDate As DateTime, bFormatAsString As Boolean)
                MyBase.New(NationalInstruments.UI.FormatStringMode.Numeric, "")
                formatAsString = bFormatAsString

                refD_ = referenceDate
                ' The reference is kept as a double so it can be compared with the axis values.
                refDToDouble = DataConverter.Convert(refD_, GetType(Double))
            End Sub

            Public Overrides Function FormatDouble(value As Double) As String
                Dim out As String
                Try
                    ' With -1 as the reference, plain numeric formatting is used.
                    If refDToDouble = -1 Then
                        'There is no reference date defined
                        Return MyBase.FormatDouble(value)
                    Else
                        ' Values farther than maxInterval_seconds from the reference are shown as
                        ' plain numbers, not as an offset.
                        If Math.Abs(value - refDToDouble) > maxInterval_seconds Then
                            Return MyBase.FormatDouble(value)
                        End If
                    End If

                    Dim DY As DateTime = DataConverter.Convert(value, GetType(DateTime))
                    ' DateDiff counts whole seconds from the reference, and the result is negative
                    ' before it.
                    Dim totalSeconds As Integer = DateDiff(DateInterval.Second,
                                                            refD_,
                                                            DY,
                                                            FirstDayOfWeek.Sunday,
                                                            FirstWeekOfYear.Jan1)
                    If formatAsString Then
                        Return GetFormattedMinutesSecond(totalSeconds)
                    Else
                        ' Only positive counts get a "+". For example 90 gives "+90", 0 gives "0"
                        ' and -5 gives "-5".
                        Return IIf(totalSeconds > 0, "+", "").ToString &
                        totalSeconds.ToString
                    End If

                Catch ex As Exception
                    ' A failed conversion falls back to the default numeric text.
                    out = MyBase.FormatDouble(value)
                End Try
                Return out
            End Function

            Private Function GetFormattedMinutesSecond(sec As Integer) As String
                Dim minutes As Integer
                Dim seconds As Integer
                ' Minutes are not capped at 60. For example 3725 gives "+62:05" and -125 gives
                ' "-02:05".
                Dim total = Math.Abs(sec)

                'It should round at zero
                Dim minutes_whole As Integer = total \ 60

                minutes = minutes_whole
                seconds = total - minutes_whole * 60


                ' Zero has no sign of its own, so it shows as "+00:00".
                Dim out As String = IIf(sec < 0, "-", "+").ToString &
                minutes.ToString("00") &
                ":" &
                seconds.ToString("00")
                Return out
            End Function
        End Class

    End Module
End Namespace
