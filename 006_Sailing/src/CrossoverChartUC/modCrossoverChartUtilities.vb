Imports NationalInstruments.UI

Namespace CrossoverChartUC
    Public Module modCrossoverChartUtilities

        ''' <summary>
        ''' The state of one element or line, as GetState takes it and ApplyState puts it back: what an
        ''' undo or redo step restores.
        ''' </summary>
        Public Class clCrossoverObjectState
            Public ObjectName As String = ""
            Public IsElement As Boolean
            Public BezierTWS() As Double
            Public BezierTWA() As Double
            Public colour As Color
            Public ShapePattern As FillStyle
            Public LinePattern As LineStyle
            Public ShapeOpacity As Integer
            Public LineWidth As Single
            Public Visible As Boolean
            Public ptLabelPosition As PointF
            Public LabelFont As Font
            Public LabelColour As Color
            Public BezierControlPointsVisible As Boolean
            ''' <summary>The centre that a transform moves, stretches and rotates the shape about.</summary>
            Public ShapeCentre_TWS As Double
            Public ShapeCentre_TWA As Double

            ''' <summary>Sets the shape centre to the middle of the control points' TWS and TWA ranges.</summary>
            Public Sub ComputeShapeCentre()
                If IsNothing(BezierTWS) OrElse BezierTWS.Length = 0 Then Exit Sub
                ShapeCentre_TWS = (BezierTWS.Min() + BezierTWS.Max()) / 2
                ShapeCentre_TWA = (BezierTWA.Min() + BezierTWA.Max()) / 2
            End Sub

            ''' <summary>A copy whose control-point arrays are not shared with this state.</summary>
            Public Function Clone() As clCrossoverObjectState
                Dim res As clCrossoverObjectState = CType(MemberwiseClone(), clCrossoverObjectState)
                If Not IsNothing(BezierTWS) Then res.BezierTWS = CType(BezierTWS.Clone(), Double())
                If Not IsNothing(BezierTWA) Then res.BezierTWA = CType(BezierTWA.Clone(), Double())
                Return res
            End Function
        End Class

        ''' <summary>
        ''' A path in folder, prefix_N.jpg with the lowest N from 1 up, that no file holds yet.
        ''' </summary>
        Public Function GetUnusedJpgFilePath(ByVal folder As String, ByVal prefix As String) As String
            Dim n As Integer = 1
            Do While IO.File.Exists(IO.Path.Combine(folder, prefix & "_" & n & ".jpg"))
                n += 1
            Loop
            Return IO.Path.Combine(folder, prefix & "_" & n & ".jpg")
        End Function

        ''' <summary>
        ''' Deletes the copies of background images (bcgimg_m_N.jpg, from GetUnusedJpgFilePath) left in
        ''' folder. A copy still in use is left where it is.
        ''' </summary>
        Public Sub CleanUpBackgroundImageTempFiles(ByVal folder As String)
            If Not IO.Directory.Exists(folder) Then Exit Sub
            For Each f As String In IO.Directory.GetFiles(folder, "bcgimg_m_*.jpg")
                Try
                    IO.File.Delete(f)
                Catch ex As Exception
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Outlines the cells of a TWS x TWA table marked True in cells(iTWS, iTWA). Cell (i, j) spans
        ''' twsBounds(i)..twsBounds(i + 1) and twaBounds(j)..twaBounds(j + 1). Returns the corners of
        ''' the longest outline in order, as PointF(TWS, TWA), with the first point repeated at the end
        ''' when bClosed; Nothing when no cell is marked.
        ''' </summary>
        Public Function ContourDetectAlgo(ByVal cells(,) As Boolean, ByVal twsBins() As Double, ByVal twsBounds() As Double,
                                          ByVal twaBins() As Double, ByVal twaBounds() As Double, ByVal bClosed As Boolean) As PointF()
            Dim ni As Integer = cells.GetLength(0)
            Dim nj As Integer = cells.GetLength(1)
            Dim isIn = Function(i As Integer, j As Integer) i >= 0 AndAlso j >= 0 AndAlso i < ni AndAlso j < nj AndAlso cells(i, j)
            ' Border edges between grid corners (i, j), each kept with the marked cell on its left.
            Dim nextCorner As New Dictionary(Of Point, List(Of Point))
            Dim addEdge = Sub(a As Point, b As Point)
                              If Not nextCorner.ContainsKey(a) Then nextCorner(a) = New List(Of Point)
                              nextCorner(a).Add(b)
                          End Sub
            For i As Integer = 0 To ni - 1
                For j As Integer = 0 To nj - 1
                    If Not cells(i, j) Then Continue For
                    If Not isIn(i, j - 1) Then addEdge(New Point(i, j), New Point(i + 1, j))
                    If Not isIn(i + 1, j) Then addEdge(New Point(i + 1, j), New Point(i + 1, j + 1))
                    If Not isIn(i, j + 1) Then addEdge(New Point(i + 1, j + 1), New Point(i, j + 1))
                    If Not isIn(i - 1, j) Then addEdge(New Point(i, j + 1), New Point(i, j))
                Next
            Next
            Dim best As List(Of Point) = Nothing
            Do While nextCorner.Count > 0
                Dim start As Point = nextCorner.Keys.First()
                Dim path As New List(Of Point) From {start}
                Dim cur As Point = start
                Do
                    Dim outs As List(Of Point) = nextCorner(cur)
                    Dim nxt As Point = outs(0)
                    outs.RemoveAt(0)
                    If outs.Count = 0 Then nextCorner.Remove(cur)
                    cur = nxt
                    If cur = start OrElse Not nextCorner.ContainsKey(cur) Then Exit Do
                    path.Add(cur)
                Loop
                If IsNothing(best) OrElse path.Count > best.Count Then best = path
            Loop
            If IsNothing(best) Then Return Nothing
            If bClosed Then best.Add(best(0))
            Return best.Select(Function(c) New PointF(CSng(twsBounds(c.X)), CSng(twaBounds(c.Y)))).ToArray()
        End Function

        ' The bin boxes of BinSettingsForm and WindBinsForm.

        ''' <summary>Bin boxes take digits, a decimal point, commas, spaces and editing keys only.</summary>
        Friend Sub BinBox_KeyPress(sender As Object, e As KeyPressEventArgs)
            If Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) OrElse ".,- ".Contains(e.KeyChar)) Then e.Handled = True
        End Sub

        Friend Sub btnMinBinPctgHelp_Click(sender As Object, e As EventArgs)
            MsgBox("A sail is written in a bin when its shape covers at least 100% less the tolerance of the bin." & vbCrLf &
                   "With a tolerance of 50, a sail must cover half the bin.", MsgBoxStyle.Information, "Bin tolerance")
        End Sub

        ''' <summary>The bin centres typed in box, or Nothing (and the error shown on the box by ep) when one is no number.</summary>
        Friend Function ParseBins(box As TextBox, ep As ErrorProvider) As Double()
            Dim res As New List(Of Double)
            For Each f As String In box.Text.Split({","c, " "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim v As Double
                If Not Double.TryParse(f, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
                    ep.SetError(box, "Not a number: " & f)
                    Return Nothing
                End If
                res.Add(v)
            Next
            If res.Count = 0 Then ep.SetError(box, "No bins.") : Return Nothing
            ep.SetError(box, "")
            Return res.ToArray()
        End Function

        Friend Function BinsText(bins() As Double) As String
            Return String.Join(",", bins.Select(Function(b) b.ToString(Globalization.CultureInfo.InvariantCulture)))
        End Function

    End Module
End Namespace
